' Models a program variable that is published as an OPC tag. The constructor fixes its name,
' parent and initial value, and ItemID is built from the parent's ItemID and the name unless the
' variable is a root. Assigning Value stores it, pushes it to the OPC server once the variable has
' a native Handle, and raises Updated. A client write does not set the value directly; it goes
' through WriteValue to the parent's WriteVarInternal.
Imports System.Xml.Serialization

Namespace Driver

Public Class VarInternal
    Implements IVariable

    Private mName, mDescription As String
    Private mHandle As Integer
    Private mValue As Object
    Private mIsWritable As Boolean
    Private mSottoscritta As Boolean
    Protected mDynamic As Boolean

    ''' <summary>
    ''' Stored as Object. The constructor takes any IParentObject, the Parent setter accepts only a
    ''' Dispositivo or Nothing, and ItemID and WriteValue cast it back to IParentObject.
    ''' </summary>
    Private mParent As Object = Nothing

    Public Sub New(ByVal name As String, ByVal description As String, ByVal isWritable As Boolean, ByVal initialValue As Object, ByVal parent As IParentObject)
        Me.New(name, description, isWritable, initialValue, parent, False)
    End Sub

    ''' <summary>
    ''' With isRoot True the ItemID is the bare name, as for ServerOPC's ClientConnected tag, so no
    ''' parent is needed.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal description As String, ByVal isWritable As Boolean, ByVal initialValue As Object, ByVal parent As IParentObject, ByVal isRoot As Boolean)
        mName = name
        mDescription = description
        mValue = initialValue
        mIsWritable = isWritable
        mParent = parent
        mIsRoot = isRoot
    End Sub

    Public Overrides Function ToString() As String
        Return ItemID
    End Function

#Region "IVariable Members"

    Public Event Updated(ByVal sender As Object, ByVal e As EventArgs) Implements IVariable.Updated

    Friend Sub OnUpdated()
        RaiseEvent Updated(Me, EventArgs.Empty)
    End Sub

    Public Property Name() As String Implements IVariable.Name
        Get
            Return mName
        End Get
        Private Set(ByVal value As String)
        End Set
    End Property

    Public Property Description() As String Implements IVariable.Description
        Get
            Return mDescription
        End Get
        Set(ByVal value As String)
            mDescription = value
        End Set
    End Property

    ''' <summary>
    ''' 0 means not registered or removed, -1 means a failed native creation, and a positive number
    ''' is a live native tag. ServerOPC.AddTag and ServerOPC.RemoveTag set it.
    ''' </summary>
    Friend Property Handle() As Integer Implements IVariable.Handle
        Get
            Return Me.mHandle
        End Get
        Set(ByVal Value As Integer)
            Me.mHandle = Value
        End Set
    End Property

    Public Property Value() As Object Implements IVariable.Value
        Get
            Return mValue
        End Get
        Set(ByVal Value As Object)
            ' The value is stored before the push, so the native update and the Updated handlers
            ' both see it. With Handle at 0 or -1, only the event fires.
            mValue = Value
            ' Aggiorno solo il Valore nell'OPC Server a cui è dispatchata la Variabile
            If Me.Handle > 0 Then LandadorApplicationOpc.UpdateTag(CType(Me, IVariable), Quality.Good)
            Me.OnUpdated()
        End Set
    End Property

    Public ReadOnly Property IsWritable() As Boolean Implements IVariable.IsWritable
        Get
            Return mIsWritable
        End Get
    End Property

    Friend ReadOnly Property ItemID() As String Implements IVariable.ItemID
        Get
            ' For example, a parent ItemID of "PLC1" and a name of "Temp" give "PLC1.Temp". With
            ' no parent, or a blank parent ItemID, the result is empty, and ServerOPC.AddTag skips
            ' a variable whose ItemID is empty.
            If mIsRoot Then
                Return mName
            End If

            If mParent Is Nothing Then
                Return String.Empty
            End If

            Dim p As IParentObject = CType(mParent, IParentObject)
            If Extensions.StringExtensions.IsEmptyOrWhiteSpace(p.ItemID) Then
                Return String.Empty
            End If
            Return p.ItemID & "." & mName
        End Get
    End Property

    <XmlIgnore()> _
    Public Property Subscribed() As Boolean Implements IVariable.Subscribed
        Get
            Return mSottoscritta
        End Get
        Set(ByVal value As Boolean)
            mSottoscritta = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Dynamic() As Boolean Implements IVariable.Dynamic
        Get
            ' Always False, and the setter discards its value, so ServerOPC never passes this
            ' class to the dynamic-removal delegate.
            Return False
        End Get
        Set(value As Boolean)

        End Set
    End Property

    Public Property Datatype() As DriverProtocollo.ProtocolDataType Implements IVariable.Datatype
        Get
            ' Recomputed from the current value on every read, so the type follows whatever value
            ' was last assigned.
            Return Landador.modMain.LandadorApplication.GetDataType(mValue)
        End Get
        Private Set(ByVal value As DriverProtocollo.ProtocolDataType)
        End Set
    End Property

    Public ReadOnly Property TipoDatiToString() As String Implements IVariable.TipoDatiToString
        Get
            ' Returns an empty string when the configuration table has no row for the type's
            ' numeric ID.
            Dim c As Landador.Risorse.ConstDS.VarDataTypeRow = Landador.modMain.LandadorApplication.Config.VarDataType.FindByID(CInt(Datatype))
            If c Is Nothing Then
                Return String.Empty
            End If
            Return c.Desc
        End Get
    End Property

    Public ReadOnly Property Dispositivo() As Dispositivo
        Get
            ' CType returns Nothing when there is no parent and throws InvalidCastException when
            ' the parent is another IParentObject type.
            Return CType(mParent, Dispositivo)
        End Get
    End Property

#Region "IParentObject Members"

    <XmlIgnore()> _
    Public Property Parent() As Object Implements IVariable.Parent
        Get
            Return mParent
        End Get
        Set(ByVal Value As Object)
            ' Any other object type throws, and the previous parent stays in place.
            If Value Is Nothing Then
                mParent = Nothing
                Exit Property
            End If
            If TypeOf Value Is Dispositivo Then
                mParent = CType(Value, Dispositivo)
                Exit Property
            End If
            Throw New Exception("Bad parent Object type")
        End Set
    End Property

#End Region

    Dim mIsRoot As Boolean

    Friend Function WriteValue(ByRef newValue As Object) As Boolean Implements IVariable.WriteValue
        ' Without a parent the write is refused, and ServerOPC.WriteCallback reports that to the
        ' client as a device error. The value is not stored here; the parent's WriteVarInternal
        ' decides.
        If mParent Is Nothing Then
            Return False
        Else
            Dim p As IParentObject = CType(mParent, IParentObject)
            Return p.WriteVarInternal(CType(Me, IVariable), newValue)
        End If
    End Function

#End Region
End Class

End Namespace
