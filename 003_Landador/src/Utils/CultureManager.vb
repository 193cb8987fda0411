Imports System.ComponentModel
Imports System.Globalization
Imports System.Threading

Namespace Utils
    ''' <summary>
    ''' Component that re-reads the texts (Text, ToolTipText) of its ManagedControl and of the
    ''' controls and items the form holds in fields from the form's resources when
    ''' ApplicationUICulture changes. Property names in ExcludeProperties are not re-read.
    ''' </summary>
    Public Class CultureManager
        Inherits Component

        ''' <summary>
        ''' Only these two property names are re-read, for the form and for each field. Other
        ''' localized values, such as sizes or images, keep their current values.
        ''' </summary>
        Private Shared ReadOnly TextProperties As String() = {"Text", "ToolTipText"}
        ''' <summary>
        ''' Every instance subscribes in its constructor, so one set of ApplicationUICulture reaches
        ''' all of them. The handler list keeps each instance reachable until Dispose removes it.
        ''' </summary>
        Private Shared Event UICultureChanged(culture As CultureInfo)

        Private ReadOnly mExcludeProperties As New List(Of String)

        Public Sub New()
            AddHandler UICultureChanged, AddressOf applyCulture
        End Sub

        Public Sub New(container As IContainer)
            Me.New()
            container.Add(Me)
        End Sub

        Public Property ManagedControl As Control

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property ExcludeProperties As List(Of String)
            Get
                Return mExcludeProperties
            End Get
        End Property

        ''' <summary>UI culture of the thread; setting it re-applies the texts of every managed form.</summary>
        Public Shared Property ApplicationUICulture As CultureInfo
            Get
                Return Thread.CurrentThread.CurrentUICulture
            End Get
            Set(value As CultureInfo)
                ' Only the calling thread's UI culture changes; the handlers then run
                ' synchronously on that same thread.
                Thread.CurrentThread.CurrentUICulture = value
                RaiseEvent UICultureChanged(value)
            End Set
        End Property

        Private Sub applyCulture(culture As CultureInfo)
            If ManagedControl Is Nothing Then Exit Sub
            ' Reads the resources named after the form's type. Keys follow the designer pattern
            ' "name.Property", with "$this" for the form itself.
            Dim resources As New ComponentResourceManager(ManagedControl.GetType)
            applyTexts(resources, ManagedControl, "$this", culture)
            For Each f In ManagedControl.GetType.GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
                Dim target = f.GetValue(ManagedControl)
                ' The TrimStart maps a WithEvents backing field to its resource name; for example,
                ' field _btnOK is looked up as btnOK.Text.
                If TypeOf target Is Control OrElse TypeOf target Is ToolStripItem Then applyTexts(resources, target, f.Name.TrimStart("_"c), culture)
            Next
        End Sub

        Private Sub applyTexts(resources As ComponentResourceManager, target As Object, name As String, culture As CultureInfo)
            For Each p In TextProperties
                If mExcludeProperties.Contains(p) Then Continue For
                Dim value = resources.GetString(name & "." & p, culture)
                ' A missing key leaves the property unchanged. The ?. skips targets without such a
                ' property; for example, a Button has no ToolTipText.
                If value IsNot Nothing Then target.GetType.GetProperty(p)?.SetValue(target, value, Nothing)
            Next
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            ' Without this, the shared event would keep calling applyCulture on this instance
            ' after it is disposed.
            RemoveHandler UICultureChanged, AddressOf applyCulture
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
