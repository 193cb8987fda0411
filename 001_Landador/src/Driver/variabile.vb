' Wraps one device variable: its value is derived from the raw byte values of its device's
' commands, and its connection state is mirrored to OPC tags. A Variabile is built from a
' definition row, which starts it as Disconnesso with a type-appropriate zero value. UpdateValue
' turns command bytes into an engineering value and marks the variable Connesso, which stamps
' LastReadTime and pushes Good quality. WriteValue goes the other way. In simulation it puts the
' scaled byte straight into the command and re-runs UpdateValue. Otherwise it flags the command
' through Scrivi and CicloCorrente for the driver to send. Variabili keeps the parent link and OPC
' tag registration in step as items are added or removed.
Imports Landador.Utils.Converter

Namespace Driver

    Public Class Variabile
        Implements IVariable

#Region "Dichiarazioni linoa"
        Private ReadOnly Property LandadorApplication As Landador.LandadorApplication
            Get
                Return Landador.modMain.LandadorApplication
            End Get
        End Property
        Private ReadOnly Property Logger As WelroFen.Log
            Get
                Return LandadorApplication.Logger
            End Get
        End Property
#End Region
#Region "Dichiarazioni property"
        ' Private Members
        Private mID As VariabiliEnum
        ''' <summary>
        ''' Index into Dispositivo.Comandi, used here only in the diagnostic line that UpdateValue
        ''' logs on failure.
        ''' </summary>
        Private mIDComando As Integer
        Private mKey As String
        Private mName As String
        Private mDescription As String
        ''' <summary>
        ''' The Status setter pushes Disconnesso quality to OPC only when this handle is greater
        ''' than zero.
        ''' </summary>
        Private mHandle As Integer
        Private mAttivo As Boolean
        Private mParent As Dispositivo
        Private mTipoDati As Integer
        Private mValore As Object
        Private mScrivi As Boolean
        Private mInScrittura As Boolean
        Private mValoreDaScrivere As Object
        Private mSottoscritta As Boolean = False
        ''' <summary>
        ''' Set to Now on Connesso and reset to Nothing (Date.MinValue) on any other state.
        ''' LastReadTimeToString shows a placeholder for the reset value.
        ''' </summary>
        Private mLastReadTime As DateTime
        Private mStato As StatoEnum
        Private mIsWritable As Boolean
        ''' <summary>
        ''' Always the opposite of "last status was Connesso", kept in step by the Status setter.
        ''' </summary>
        Private mToUpdate As Boolean = True
#End Region
#Region "Eventi"
        Public Event Updated As IVariable.UpdatedEventHandler Implements IVariable.Updated
        ''' <summary>
        ''' Notifies Updated subscribers first, then the owning device, so device-level handlers see
        ''' the variable's event already raised.
        ''' </summary>
        Friend Sub OnUpdated()
            Dim e As EventArgs = EventArgs.Empty
            RaiseEvent Updated(Me, e)
            If mParent IsNot Nothing Then mParent.OnVarChanged()
        End Sub
#End Region
#Region "Costanti"

        Const chName As String = "Name"
        Const chType As String = "Type"
        Const chAddress As String = "Address"
        Const chDataType As String = "DataType"
        Const chRefreshTime As String = "RefreshTime"
        Const chActive As String = "Active"
        Const chDesc As String = "Desc"

#End Region

#Region "Proprietà"

        <Xml.Serialization.XmlIgnore> Public Property Status As StatoEnum
            Get
                Return mStato
            End Get
            Friend Set(value As StatoEnum)
                Try
                    ' The read timestamp is updated before the OPC push. If UpdateTag throws, the
                    ' timestamp has changed but mStato keeps its old value.
                    If (value = StatoEnum.Connesso) Then
                        mLastReadTime = Date.Now
                        mToUpdate = False
                    Else
                        mLastReadTime = Nothing
                        mToUpdate = True
                    End If

                    Select Case value
                        Case StatoEnum.Connesso
                            LandadorApplicationOpc.UpdateTag(Me, Quality.Good)
                        Case StatoEnum.Disconnesso
                            ' A variable that is not attached to a device, or has no handle yet,
                            ' skips the OPC push. This is the case when the constructor sets
                            ' Disconnesso.
                            If Me.Dispositivo IsNot Nothing AndAlso mHandle > 0 Then LandadorApplicationOpc.UpdateTag(Me, Quality.NotConnected)
                        Case StatoEnum.Errore
                            LandadorApplicationOpc.UpdateTag(Me, Quality.Bad)
                        Case StatoEnum.Indefinito
                            LandadorApplicationOpc.UpdateTag(Me, Quality.Uncertain)
                        Case StatoEnum.LastKnowValue
                            LandadorApplicationOpc.UpdateTag(Me, Quality.LastKnownValue)
                    End Select

                    mStato = value
                    If mParent IsNot Nothing Then mParent.OnVarChanged()
                Catch ex As NullReferenceException
                Catch ex As Exception
                    Logger.WriteException(ex.ToString, True)
                End Try
            End Set
        End Property

        Friend Sub SetLastReadTime()
            mLastReadTime = Date.Now
        End Sub

        ''' <summary>
        ''' Produces a dotted path of connection, device and variable names. For example, connection
        ''' "C1", device "M1" and variable "Speed" give "C1.M1.Speed". It returns an empty string
        ''' until the variable is attached to a device that has a connection.
        ''' </summary>
        Friend ReadOnly Property ItemID As String Implements IVariable.ItemID
            Get
                If Me.Dispositivo Is Nothing Then Return String.Empty
                If Me.Dispositivo.Connessione Is Nothing Then Return String.Empty
                Return Me.Dispositivo.Connessione.Name & "." & Me.Dispositivo.Name & "." & Me.Name
            End Get
        End Property


        Public ReadOnly Property IDComando As Integer
            Get
                Return mIDComando
            End Get
        End Property

        <Xml.Serialization.XmlIgnore> Public Property Value As Object Implements IVariable.Value
            Get
                Return mValore
            End Get
            Set(ByVal value As Object)
                mValore = value

            End Set
        End Property

        <Xml.Serialization.XmlIgnore> Public Property Scrivi As Boolean
            Get
                Return mScrivi
            End Get
            Set(ByVal value As Boolean)
                mScrivi = value
            End Set
        End Property

        <Xml.Serialization.XmlIgnore> Public Property InScrittura As Boolean
            Get
                Return mInScrittura
            End Get
            Set(ByVal value As Boolean)
                mInScrittura = value
            End Set
        End Property

        <Xml.Serialization.XmlIgnore> Public Property ValoreDaScrivere As Object
            Get
                Return mValoreDaScrivere
            End Get
            Set(ByVal value As Object)
                mValoreDaScrivere = value
            End Set
        End Property

        Public Property Subscribed() As Boolean Implements IVariable.Subscribed
            Get
                Return mSottoscritta
            End Get
            Set(value As Boolean)
                mSottoscritta = value
            End Set
        End Property

        ''' <summary>
        ''' Always reports False and ignores writes, so these variables never count as dynamic.
        ''' </summary>
        Public Property Dynamic As Boolean Implements IVariable.Dynamic
            Get
                Return False
            End Get
            Set(value As Boolean)
            End Set
        End Property

        Public ReadOnly Property TipoDati As Integer
            Get
                Return mTipoDati
            End Get
        End Property

        Public Property Datatype As Driver.DriverProtocollo.ProtocolDataType Implements IVariable.Datatype
            Get
                Return CType(mTipoDati, DriverProtocollo.ProtocolDataType)
            End Get
            Set(ByVal value As Driver.DriverProtocollo.ProtocolDataType)
                mTipoDati = value
                Me.ValoreIniziale()
            End Set
        End Property

        <Xml.Serialization.XmlIgnore> Public Property Dispositivo() As Dispositivo
            Get
                Return mParent
            End Get
            Set(ByVal value As Dispositivo)
                mParent = value
            End Set
        End Property

        ''' <summary>
        ''' Only a Dispositivo or Nothing is accepted. Variabili.Add assigns its own parent through
        ''' this property, so a list created with any other parent object makes Add throw.
        ''' </summary>
        <Xml.Serialization.XmlIgnore> Public Property Parent As Object Implements IVariable.Parent
            Get
                Return mParent

            End Get
            Set(value As Object)
                If value Is Nothing Then
                    mParent = Nothing

                ElseIf TypeOf value Is Dispositivo Then
                    mParent = CType(value, Dispositivo)
                Else
                    Throw New Exception("Bad parent Object type")

                End If
            End Set
        End Property

        Public Property Attivo() As Boolean
            Get
                Return mAttivo
            End Get
            Set(ByVal Value As Boolean)
                mAttivo = Value
            End Set
        End Property

        Public Property Name() As String Implements IVariable.Name
            Get
                Return mName
            End Get
            Set(ByVal Value As String)
                mName = Value
            End Set
        End Property

        Public Property Description() As String Implements IVariable.Description
            Get
                Return mDescription
            End Get
            Set(ByVal Value As String)
                mDescription = Value
            End Set
        End Property

        Friend Property Handle() As Integer Implements IVariable.Handle
            Get
                Return mHandle
            End Get
            Set(ByVal Value As Integer)
                mHandle = Value
            End Set
        End Property

        Public ReadOnly Property Key As String
            Get
                Return mKey
            End Get
        End Property

        Public ReadOnly Property strAttivo() As String
            Get
                If Attivo Then
                    Return Landador.Risorse.TestiComuni.Active
                Else
                    Return Landador.Risorse.TestiCommon.Disattivo
                End If
            End Get
        End Property

        Public ReadOnly Property strSottoscritto() As String
            Get
                If Subscribed Then
                    Return Landador.Risorse.TestiCommon.Sottoscritto
                Else
                    Return Landador.Risorse.TestiCommon.NonSottoscritto
                End If
            End Get
        End Property

        Public ReadOnly Property LastReadTime() As DateTime
            Get
                Return mLastReadTime
            End Get
        End Property

        Public ReadOnly Property LastReadTimeToString() As String
            Get
                ' Date.MinValue is what mLastReadTime holds after a non-Connesso status, because
                ' Nothing for a DateTime is that value.
                If mLastReadTime = Date.MinValue Then
                    Return "????????"
                Else
                    Return mLastReadTime.ToString(LandadorApplication.Progetto.OpzioniProgetto.DateTimeFormat.DateTimeMs)
                End If
            End Get
        End Property

        Public ReadOnly Property IsWritable As Boolean Implements IVariable.IsWritable
            Get
                Return mIsWritable
            End Get
        End Property

        Public ReadOnly Property TipoDatiToString As String Implements IVariable.TipoDatiToString
            Get
                ' The type ID is looked up in the loaded definition tables.
                Return LandadorApplication.Config.Definition.ElencoTipoDati.FindByID(TipoDati).Nome
            End Get
        End Property

#End Region

        Public Sub New()
        End Sub

        Public Sub New(r As Risorse.DefinitionDS.VariabiliRow)
            Me.Name = r.Nome
            mTipoDati = r.IDTipoDati

            mAttivo = r.Attivo
            mDescription = r.Description
            mIsWritable = r.IsWritable

            ' Key and mID both come from the row ID. Key holds it as a numeric string, which is
            ' the same form CStr gives for a VariabiliEnum value when UpdateValue and WriteValue
            ' look up sibling variables.
            mKey = r.ID.ToString
            mID = CType(r.ID, VariabiliEnum)
            mIDComando = r.IDComando
            ' This is set before any parent is assigned, so no OPC push or device notification
            ' happens here.
            Me.Status = StatoEnum.Disconnesso
            Me.ValoreIniziale()
        End Sub

        Public Sub ValoreIniziale()
            ' The definition's type name must resolve through Type.GetType, because reading .Name
            ' on a Nothing result throws. The switch is on the short CLR name, such as "Int32".
            Select Case Type.GetType(LandadorApplication.Config.Definition.ElencoTipoDati(mTipoDati).TipoWin32).Name
                Case "Boolean"
                    mValore = False
                Case "Int16" ' Short
                    mValore = 0S
                Case "UInt16" ' Word
                    mValore = Convert.ToUInt16(0)
                Case "Int32" ' Int
                    mValore = 0
                Case "Single"
                    mValore = 0.0F
                Case "Double"
                    mValore = 0.0R
                Case "Byte"
                    mValore = CByte(0)
                Case "DateTime"
                    ' A DateTime type starts as a short date string rather than a DateTime,
                    ' matching the string that UpdateValue stores for ManufacturingDate.
                    mValore = New DateTime(2000, 1, 1).ToShortDateString
                Case Else
                    mValore = ""
            End Select
        End Sub
        Public Function GetCmd(c As ComandiEnum) As Command
            ' The enum's integer value is used as a list index, so ComandiEnum order must match
            ' the positions in Dispositivo.Comandi.
            Return Dispositivo.Comandi(CInt(c))
        End Function
        Public Sub UpdateValue()
            Try
                Select Case mID
                    Case VariabiliEnum.MotorStatus
                        ' True only when both motor status bytes are zero.
                        Me.Value = (GetCmd(ComandiEnum.MotorStatusHighByte).Valore = 0 _
                            AndAlso GetCmd(ComandiEnum.MotorStatusLowByte).Valore = 0)

                    Case VariabiliEnum.LockedMotor
                        Me.Value = GetBit(Me.GetCmd(ComandiEnum.MotorStatusLowByte).Valore, 0)

                    Case VariabiliEnum.Warning
                        Me.Value = GetCmd(ComandiEnum.Warning).Valore
                    Case VariabiliEnum.TemperaturePowerModule
                        Me.Value = CShort(GetCmd(ComandiEnum.TemperaturePowerModule).Valore)
                    Case VariabiliEnum.TemperatureMotor
                        Me.Value = CShort(GetCmd(ComandiEnum.TemperatureMotor).Valore)
                    Case VariabiliEnum.TemperatureElectronicBox
                        Me.Value = CShort(GetCmd(ComandiEnum.TemperatureElectronicBox).Valore)

                    Case VariabiliEnum.HoursOperated
                        ' Bytes_To_UShort combines the two hours bytes into one 16-bit count.
                        Dim hours As UShort = Bytes_To_UShort(GetCmd(ComandiEnum.HoursOperatedLSB).Valore, GetCmd(ComandiEnum.HoursOperatedMSB).Valore)
                        Me.Value = hours

                    Case VariabiliEnum.nMax
                        ' Three bytes are read little-endian as a 24-bit count, with a zero top
                        ' byte. For example, bytes &H68, &H89, &H09 give 625000, and 1875000000 /
                        ' 625000 stores 3000. A zero count divides to Infinity, so CShort throws,
                        ' and the outer Catch logs the error.
                        Dim nmax As Int32 = BitConverter.ToInt32(New Byte() {GetCmd(ComandiEnum.nMaxLSB).Valore, GetCmd(ComandiEnum.nMax).Valore, GetCmd(ComandiEnum.nMaxMSB).Valore, 0}, 0)
                        Value = CShort(1875000000 / nmax)

                    Case VariabiliEnum.SerialNumber
                        Dim sn As Int32 = BitConverter.ToInt32(New Byte() {GetCmd(ComandiEnum.SN_Byte0).Valore, GetCmd(ComandiEnum.SN_Byte1).Valore, GetCmd(ComandiEnum.SN_Byte2).Valore, 0}, 0)
                        Me.Value = sn

                    Case VariabiliEnum.ManufacturingDate
                        Dim d As Integer = GetCmd(ComandiEnum.Day).Valore
                        Dim m As Integer = GetCmd(ComandiEnum.Month).Valore
                        ' The year byte is an offset from 2000. An impossible day or month, such
                        ' as 31 February, makes DateTime throw. The inner Catch logs the date and
                        ' stores an empty string.
                        Dim y As Integer = 2000 + GetCmd(ComandiEnum.Year).Valore
                        Try
                            Me.Value = New DateTime(y, m, d).ToShortDateString
                        Catch ex As Exception
                            Logger.WriteError(Landador.Risorse.TestiCommon.DataError & ": " & d & "/" & m & "/" & y & " (gg/mm/aaaa)", True)
                            Me.Value = String.Empty
                        End Try
                    Case VariabiliEnum.RatingFactorIsOn
                        Dim rf As Byte = GetCmd(ComandiEnum.RatingFactor).Valore
                        Dim tv As Byte = GetCmd(ComandiEnum.SetTargetValue).Valore
                        ' On only when both the rating-factor byte and the set-target byte are
                        ' nonzero.
                        Me.Value = (rf > 0 AndAlso tv > 0)
                    Case VariabiliEnum.RatingFactor
                        Dim t As Byte = GetCmd(ComandiEnum.RatingFactor).Valore
                        ' A byte is mapped to a percentage. 255 is pinned to 100, because 255 /
                        ' 2.56 would round to 99.6. Any other value is divided by 2.56 and
                        ' rounded, so 128 becomes 50. TargetValue and SetTargetValue below use the
                        ' same mapping.
                        If (t = 255) Then
                            Me.Value = CShort(100)
                        Else
                            Me.Value = CShort(t / 2.56)
                        End If
                    Case VariabiliEnum.IsClockwise
                        Dim s As Byte = GetCmd(ComandiEnum.SenseOfDirection).Valore
                        Me.Value = (s > 0)
                    Case VariabiliEnum.ActualSpeed
                        Dim s As Byte = GetCmd(ComandiEnum.ActualSpeed).Valore

                        Dim var As Variabile = Me.Dispositivo.GetVariabile(CStr(VariabiliEnum.nMax))
                        ' Speed is a fraction of nMax: byte 125 with nMax at 3000 gives 125 / 250
                        ' * 3000 = 1500. This uses the nMax variable's current Value, so nMax must
                        ' be updated first to give a meaningful result.
                        Me.Value = CShort(s / 250.0 * CShort(var.Value))

                    Case VariabiliEnum.TargetValue
                        Dim tp As Byte = GetCmd(ComandiEnum.TargetValue).Valore
                        If (tp = 255) Then
                            Me.Value = CShort(100)
                        Else
                            Me.Value = CShort(tp / 2.56)
                        End If

                    Case VariabiliEnum.SetTargetValue
                        Dim t As Byte = GetCmd(ComandiEnum.SetTargetValue).Valore
                        If (t = 255) Then
                            Me.Value = CShort(100)
                        Else
                            Me.Value = CShort(t / 2.56)
                            ' A zero set target also forces the sibling RatingFactorIsOn value to
                            ' False directly, without a status change.
                            If (CShort(Me.Value) = 0) Then
                                Dim var As Variabile = Me.Dispositivo.GetVariabile(CStr(VariabiliEnum.RatingFactorIsOn))
                                var.Value = False
                            End If
                        End If
                End Select
            Catch ex As Exception
                Logger.WriteError(Me.Name & " - Update Value: " & ex.ToString, True)
                Logger.WriteError(Me.Name & " - Update Value: Command = " & mID.ToString & vbCrLf & "Value = " & Me.Dispositivo.Comandi(mIDComando).Valore.ToString, True)
            End Try
            ' This runs even after a caught exception, so a variable whose conversion failed is
            ' still stamped Connesso with Good quality.
            Me.Status = StatoEnum.Connesso
        End Sub
        Private Function isSimulation() As Boolean
            ' The connection must be in simulation mode and the driver must be running. Otherwise
            ' WriteValue queues writes for the driver.
            Dim r As Boolean = (Me.Dispositivo.Connessione.IsSimulation AndAlso Me.LandadorApplication.DriverAvviato)
            Return r
        End Function

        ''' <summary>
        ''' The return value is False only for an out-of-range input or an exception, and True
        ''' otherwise. Outside simulation, ActualSpeed, MotorStatus, IsClockwise, SerialNumber,
        ''' HoursOperated and ManufacturingDate do nothing but still return True.
        ''' </summary>
        Public Function WriteValue(ByRef newVal As Object) As Boolean Implements IVariable.WriteValue
            Try
                Select Case mID
                    Case VariabiliEnum.nMax
                        ' newVal is ignored here. Value is recomputed from command slots 22, 21
                        ' and 20 using the same 1875000000 / count formula as UpdateValue.
                        Dim nmax As Int32 = BitConverter.ToInt32(New Byte() {Me.Dispositivo.Comandi(22).Valore, Me.Dispositivo.Comandi(21).Valore, Me.Dispositivo.Comandi(20).Valore, 0}, 0)
                        Value = CShort(1875000000 / nmax)
                    Case VariabiliEnum.RatingFactorIsOn
                        Dim rf As Byte
                        If CBool(newVal) Then
                            rf = CByte(255)
                        Else
                            rf = 0
                        End If

                        Dim cmd As Command = GetCmd(ComandiEnum.RatingFactor)
                        cmd.ValoreDaScrivere = rf
                        If isSimulation() Then
                            cmd.Valore = cmd.ValoreDaScrivere
                            Me.UpdateValue()
                        Else
                            ' Scrivi marks the command for sending, and CicloCorrente = 1 sets the
                            ' command's cycle counter. Valore is not touched, so Value changes
                            ' only after a later read.
                            cmd.Scrivi = True
                            cmd.CicloCorrente = 1
                        End If
                        ' ActualSpeed is refreshed right after the flag changes, in both modes.
                        Me.Dispositivo.GetVariabile(CStr(VariabiliEnum.ActualSpeed)).UpdateValue()
                    Case VariabiliEnum.ActualSpeed
                        Dim s As Double = CDbl(newVal)
                        If s < 0 OrElse s > 10000 Then
                            Return False
                        End If
                        If isSimulation() Then
                            Me.Value = s
                            Me.Status = StatoEnum.Connesso
                        End If
                    Case VariabiliEnum.MotorStatus
                        Dim b As Boolean = CBool(newVal)
                        If isSimulation() Then
                            Me.Value = b
                            Me.Status = StatoEnum.Connesso
                        End If

                    Case VariabiliEnum.IsClockwise
                        Dim b As Boolean = CBool(newVal)
                        If isSimulation() Then
                            Me.Value = b
                            Me.Status = StatoEnum.Connesso
                        End If

                    Case VariabiliEnum.SerialNumber
                        Dim sn As Int64 = CLng(newVal)
                        If isSimulation() Then
                            Me.Value = sn
                            Me.Status = StatoEnum.Connesso
                        End If

                    Case VariabiliEnum.HoursOperated
                        Dim hours As UInt32 = CUInt(newVal)
                        If isSimulation() Then
                            Me.Value = hours
                            Me.Status = StatoEnum.Connesso
                        End If

                    Case VariabiliEnum.ManufacturingDate
                        Dim d As String = CStr(newVal)
                        If isSimulation() Then
                            Me.Value = d
                            Me.Status = StatoEnum.Connesso
                        End If
                    Case VariabiliEnum.SetTargetValue
                        Dim t As Double = CDbl(newVal)
                        If t < 0 OrElse t > 100 Then
                            Return False
                        End If
                        ' Percent is scaled to a byte: 50 becomes 128. 100 becomes 256, which is
                        ' clamped to 255, and UpdateValue maps 255 back to 100. CByte rounds, so
                        ' 33 becomes 84.48 and then 84.
                        t *= 2.56
                        If t > 255 Then t = 255
                        ' Slot 16 is hard-coded, not reached through GetCmd, so it must stay the
                        ' set-target command's position in Comandi.
                        Dim cmd As Command = Me.Dispositivo.Comandi(16)
                        cmd.ValoreDaScrivere = CByte(t)
                        If isSimulation() Then
                            cmd.Valore = cmd.ValoreDaScrivere
                            Me.UpdateValue()
                        Else
                            cmd.Scrivi = True
                            cmd.CicloCorrente = 1
                        End If
                        '--- Se la velocita e zero allora anche enable 
                        If t = 0 Then
                            cmd = Me.GetCmd(ComandiEnum.RatingFactor)
                            cmd.ValoreDaScrivere = 0
                            If isSimulation() Then
                                cmd.Valore = cmd.ValoreDaScrivere
                                Me.Dispositivo.GetVariabile(CStr(VariabiliEnum.RatingFactorIsOn)).UpdateValue()
                            Else
                                cmd.Scrivi = True
                                cmd.CicloCorrente = 1
                            End If
                        End If
                    Case VariabiliEnum.RatingFactor
                        Dim t As Double = CDbl(newVal)
                        If t < 0 OrElse t > 100 Then
                            Return False
                        End If
                        t *= 2.56
                        If t > 255 Then t = 255
                        ' Slot 29 is hard-coded and must stay the rating-factor command's position
                        ' in Comandi.
                        Dim cmd As Command = Me.Dispositivo.Comandi(29)
                        cmd.ValoreDaScrivere = CByte(t)
                        If isSimulation() Then
                            cmd.Valore = cmd.ValoreDaScrivere
                            Me.UpdateValue()
                        Else
                            cmd.Scrivi = True
                            cmd.CicloCorrente = 1
                        End If

                        ' RatingFactorIsOn is derived from this byte, so it is refreshed after
                        ' every rating-factor write.
                        Me.Dispositivo.GetVariabile(CStr(VariabiliEnum.RatingFactorIsOn)).UpdateValue()
                End Select

                Return True

            Catch ex As Exception
                Logger.WriteError(Me.Name & " - Write Value(" & newVal.ToString & "): " & ex.Message, True)

                Return False

            End Try

        End Function
        ''' <summary>
        ''' Writes to a section named from the type and the three indexes, such as "Variabile1-2-3".
        ''' The caller's current section is restored afterwards, so interleaved writes to the same
        ''' INI object keep their position.
        ''' </summary>
        Public Sub WriteToIni(ini As Configurazione.INI, iConn As Integer, iDisp As Integer, iVar As Integer)
            If ini IsNot Nothing Then
                Dim sezSalvata As String = ini.Sezione
                ini.Sezione = Me.GetType.Name & iConn & "-" & iDisp & "-" & iVar

                ini.ScriviChiave(chName, mName)
                ini.ScriviChiave(chDataType, mTipoDati)
                ini.ScriviChiave(chActive, Me.Attivo)
                ini.ScriviChiave(chDesc, Me.Description)

                ini.Sezione = sezSalvata
            End If
        End Sub

        Public Shared Function ReadFromIni(ini As Configurazione.INI, iConn As Integer, iDisp As Integer, iVar As Integer) As Variabile
            Return Nothing
        End Function

        ''' <summary>
        ''' XmlSerializer copies only public read/write properties that are not marked XmlIgnore.
        ''' The clone therefore keeps Name, Description, Attivo, Subscribed and Datatype, but gets
        ''' no parent, handle, Key, ID or command link. Its value is reset by the Datatype setter
        ''' during deserialization.
        ''' </summary>
        Public Function DeepClone() As Variabile
            Dim mstream As New IO.MemoryStream
            Dim xs As New Xml.Serialization.XmlSerializer(Me.GetType)
            xs.Serialize(mstream, Me)
            mstream.Position = 0
            Return DirectCast(xs.Deserialize(mstream), Variabile)
        End Function

    End Class

    ''' <summary>
    ''' The add and remove members here shadow the List versions with Overloads. Calls made through
    ''' a List(Of Variabile) reference bypass them, and with them the parent and OPC bookkeeping.
    ''' </summary>
    Public Class Variabili
        Inherits List(Of Variabile)

        Private mParent As Object

        Public Sub New(parent As Object)
            mParent = parent
        End Sub

        Public Overloads Sub Add(item As Variabile)
            MyBase.Add(item)
            ' The parent is assigned after insertion, so a parent that is not a Dispositivo throws
            ' with the item already in the list.
            item.Parent = mParent
            ' Tags are registered only for items that are active at the moment they are added.
            ' Toggling Attivo later does not add or remove a tag.
            If item.Attivo Then
                LandadorApplicationOpc.AddTag(item, Quality.NotConnected)
            End If
        End Sub

        Public Overloads Sub Insert(index As Integer, item As Variabile)
            MyBase.Insert(index, item)
            item.Parent = mParent
            If item.Attivo Then
                LandadorApplicationOpc.AddTag(item, Quality.NotConnected)
            End If
        End Sub

        Public Overloads Sub Remove(item As Variabile)
            If Me.Contains(item) Then
                If item.Attivo Then
                    ' Only active items have their tag removed, mirroring the check in Add.
                    LandadorApplicationOpc.RemoveTag(item, Quality.Good)
                End If
                item.Parent = Nothing
                MyBase.Remove(item)
            End If
        End Sub


        Public Overloads Sub RemoveAt(i As Integer)
            ' An index out of range is ignored instead of throwing. Removal goes through Remove,
            ' so tag and parent cleanup still happen.
            If i >= 0 AndAlso i < Me.Count Then
                Dim oldv As Variabile = Me(i)
                Remove(oldv)

            End If

        End Sub

        Public Overloads Sub Clear()
            ' Always removes the first item, so every tag and parent is released. The loop runs
            ' Count + 1 times, and its final pass on the empty list is ignored by RemoveAt's
            ' bounds check.
            For i As Integer = 0 To Me.Count
                RemoveAt(0)

            Next
        End Sub


    End Class


End Namespace
