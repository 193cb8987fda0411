' Holds one protocol command: its fixed configuration, copied once from a ComandiRow in the
' constructor, and its runtime state, which is a repeat-cycle counter, the last read byte, a
' pending write, the connection status and the last read time. After construction, ID, Nome,
' Indirizzo, Tipo and Update cannot change, while the counters, values and write flags stay open
' for callers to set. ImpostaStato and Refresh are the only members that do more than read or
' write a single field.
Imports Landador.Risorse.DefinitionDS


Namespace Driver
   Public Class Command

#Region " Membri e Proprieta'"

      ''' <summary>
      ''' Each access re-reads modMain.LandadorApplication, so the result follows whatever instance
      ''' is current at the moment of the call.
      ''' </summary>
      Private ReadOnly Property LandadorApplication As LandadorApplication
         Get
            Return modMain.LandadorApplication
         End Get
      End Property

      Private ReadOnly Property Logger As WelroFen.Log
         Get
            Return modMain.LandadorApplication.Logger
         End Get
      End Property

      Sub ImpostaStato(status As StatoEnum)
         Try
            ' Only Connesso stamps the current time; any other status sets the field to Nothing,
            ' which for a DateTime is DateTime.MinValue, so LastReadTime then holds that minimum
            ' value.
            If status = StatoEnum.Connesso Then
               mLastReadTime = DateTime.Now
            Else
               mLastReadTime = Nothing
            End If
            ' The time is updated before the status, so a reader that sees the new status also
            ' sees the matching time.
            mStato = status
         Catch ex As Exception
            ' A failure is logged and swallowed, so the caller gets no exception and the status
            ' may be left unchanged.
            LandadorApplication.Logger.WriteException(ex.ToString, True)
         End Try
      End Sub

      Sub Refresh()
         ' Sets the repeat counter back to zero, the same value it has after construction.
         Me.CicloCorrente = 0
      End Sub
      Protected mAttivo As Boolean
      Protected mUpdate As Boolean  'Abilita il comando per la lettura dinamica dei dati
      Protected mID As Integer
      Protected mNome As String
      Protected mIndirizzo As Byte
      Protected mTipo As Driver.DriverProtocollo.ProtocolArea
      Protected mCicli As Integer   'Numero di cicli tra 2 comandi consecutuvi del medesimo tipo
      ''' <summary>
      ''' Cicli holds the configured interval and CicloCorrente holds the running count, so Refresh
      ''' can reset the count without losing the interval.
      ''' </summary>
      Protected mCicloCorrente As Integer  'Contatore del ciclo corrente utilizzato come contatore per la ripetizione del comando
      Protected mValore As Byte
      Protected mScrivi As Boolean
      Protected mInScrittura As Boolean
      ''' <summary>
      ''' Kept apart from mValore so a pending write does not overwrite the last value read.
      ''' </summary>
      Protected mValoreDaScrivere As Byte
      Protected mLastReadTime As DateTime

      Protected mStato As StatoEnum


      'Proprieta' readonly
      ReadOnly Property ID() As Integer
         Get
            Return mID
         End Get
      End Property
      ' questa property permette di leggerela variabileCicli in modalità pubblica
      Property Cicli() As Integer
         Get
            Return mCicli
         End Get
         Set(ByVal value As Integer)
            mCicli = value
         End Set
      End Property
      'Questa property permette la gestione del ciclo corrente
      Property CicloCorrente() As Integer
         Get
            Return mCicloCorrente
         End Get
         Set(ByVal value As Integer)
            mCicloCorrente = value
         End Set
      End Property

      Property Valore() As Byte
         Get
            Return mValore
         End Get
         Set(ByVal value As Byte)
            mValore = value
         End Set
      End Property
      Property Scrivi() As Boolean
         Get
            Return mScrivi
         End Get
         Set(ByVal value As Boolean)
            mScrivi = value
         End Set
      End Property
      Property InScrittura() As Boolean
         Get
            Return mInScrittura
         End Get
         Set(ByVal value As Boolean)
            mInScrittura = value
         End Set
      End Property
      Property ValoreDaScrivere() As Byte
         Get
            Return mValoreDaScrivere
         End Get
         Set(ByVal value As Byte)
            mValoreDaScrivere = value
         End Set
      End Property

      'Proprieta' readonly
      ReadOnly Property Nome() As String
         Get
            Return mNome
         End Get
      End Property
      ReadOnly Property Indirizzo() As Byte
         Get
            Return mIndirizzo
         End Get
      End Property
      ReadOnly Property Tipo() As Driver.DriverProtocollo.ProtocolArea
         Get
            Return mTipo
         End Get
      End Property
      ' questa property permette di leggerela variabileAttivo in modalità pubblica
      Public Property Attivo() As Boolean
         Get
            Return mAttivo
         End Get
         Set(ByVal value As Boolean)
            mAttivo = value
         End Set
      End Property
      ReadOnly Property Update() As Boolean
         Get
            Return mUpdate
         End Get
      End Property
      ReadOnly Property Stato() As StatoEnum
         Get
            Return mStato
         End Get
      End Property

      ReadOnly Property LastReadTime As DateTime
         Get
            Return mLastReadTime
         End Get
      End Property
#End Region

#Region " Costruttore "
      ''' <summary>
      ''' Creazione di un nuovo comando
      ''' </summary>
      ''' <param name="r">Oggetto ComandiRow che permette di configurare il comando</param>
      ''' <remarks></remarks>
      Public Sub New(ByVal r As ComandiRow)
         ' CType to an enum does not check the number, so an IDArea with no matching ProtocolArea
         ' member is still stored as that number.
         mTipo = CType(r.IDArea, Driver.DriverProtocollo.ProtocolArea)
         mIndirizzo = r.Indirizzo
         mNome = r.Nome
         mAttivo = r.Attivo
         mCicli = r.Cicli
         mUpdate = r.Update
         ' mStato, mValore and the write fields are not set here, so they start at their default
         ' values: the first enum member, zero and False.
         mID = r.ID
      End Sub
#End Region

   End Class
End Namespace
