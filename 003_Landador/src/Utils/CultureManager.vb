Imports System.ComponentModel
Imports System.Globalization
Imports System.Reflection
Imports System.Threading

Namespace Utils
    ''' <summary>
    ''' Gives a form the texts of a new UI culture: setting ApplicationUICulture makes each manager
    ''' write the string resources of its ManagedControl's type to the controls they name, but for
    ''' the properties in ExcludeProperties.
    ''' </summary>
    Public Class CultureManager
        Inherits Component

        Private Shared Event UICultureChanged As EventHandler

        Public ReadOnly Property ExcludeProperties As New List(Of String)
        Public Property ManagedControl As Control

        Public Sub New(container As IContainer)
            container.Add(Me)
            AddHandler UICultureChanged, AddressOf applica
        End Sub

        Public Shared Property ApplicationUICulture As CultureInfo
            Get
                Return Thread.CurrentThread.CurrentUICulture
            End Get
            Set(value As CultureInfo)
                Thread.CurrentThread.CurrentUICulture = value
                RaiseEvent UICultureChanged(Nothing, EventArgs.Empty)
            End Set
        End Property

        Private Sub applica(sender As Object, e As EventArgs)
            If ManagedControl Is Nothing Then Return
            Dim t As Type = ManagedControl.GetType()
            Const flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
            For Each entry As DictionaryEntry In New ComponentResourceManager(t).GetResourceSet(CultureInfo.CurrentUICulture, True, True)
                Dim key As String = CStr(entry.Key), i As Integer = key.LastIndexOf("."c)
                If i < 0 OrElse Not TypeOf entry.Value Is String OrElse ExcludeProperties.Contains(key.Substring(i + 1)) Then Continue For
                Dim name As String = key.Substring(0, i), target As Object = ManagedControl
                ' Designer fields declared WithEvents are properties.
                If name <> "$this" Then target = If(t.GetProperty(name, flags)?.GetValue(ManagedControl), t.GetField(name, flags)?.GetValue(ManagedControl))
                Dim p As PropertyInfo = target?.GetType().GetProperty(key.Substring(i + 1))
                If p IsNot Nothing AndAlso p.CanWrite AndAlso p.PropertyType Is GetType(String) Then p.SetValue(target, entry.Value)
            Next
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            RemoveHandler UICultureChanged, AddressOf applica
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
