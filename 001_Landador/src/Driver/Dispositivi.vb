Imports Landador.Risorse.DefinitionDS

Namespace Driver
   ''' <summary>
   ''' Devices of one connection. Every device added through Add or Insert gets that connection
   ''' before its tags are registered. These methods are Shadows, so calls through a List(Of
   ''' Dispositivo) reference skip this.
   ''' </summary>
   Public Class Dispositivi
      Inherits List(Of Dispositivo)

#Region " Membri e Proprieta'"

      Private mConnessione As Connessione

#End Region


#Region "Costruttore"
      ''' <summary>
      ''' Creazione dell'elenco dei dispositivi della connessione passta in argomento
      ''' </summary>
      ''' <param name="conn">Oggetto Connessione</param>
      ''' <remarks></remarks>
      Public Sub New(ByVal conn As Connessione)
         mConnessione = conn   'Connessione alla quale sono legati i dispositivi della lista
      End Sub
#End Region


#Region "Funzioni"
      ''' <summary>
      ''' Aggiunge un nuovo Dispositivo alla lista
      ''' </summary>
      ''' <param name="item">Oggetto Dispositivo da aggiungere</param>
      ''' <remarks>Questa funzione sovrascrive l'omonima funzione definita nella classe da cui e' derivata.
      ''' L'utilizzo dell'operatore Shadows permette di nascondere lo scope della macro descritta nella classe base</remarks>
      Public Shadows Sub Add(ByVal item As Dispositivo)
         MyBase.Add(item)
         item.Connessione = mConnessione
         'Gestione del logger
         ' A copy outside the project has no tags; Connessioni.Add adds them.
         If mConnessione.Parent IsNot Nothing Then item.AddTags()

      End Sub

      Public Shadows Sub Insert(ByVal index As Integer, ByVal item As Dispositivo)
         MyBase.Insert(index, item)
         item.Connessione = mConnessione
         'Gestione del logger
         item.AddTags()

      End Sub
      ''' <summary>
      ''' Rimuove il dispositivo passato in argomento.
      ''' </summary>
      ''' <param name="item">Dispositivo da rimuovere</param>
      ''' <remarks>Questa funzione sovrascrive l'omonima funzione definita nella classe da cui e' derivata.
      ''' L'utilizzo dell'operatore Shadows permette di nascondere lo scope della macro descritta nella classe base</remarks>
      Public Shadows Sub Remove(ByVal item As Dispositivo)
         ' A device not in the list is ignored. Its variables are removed from the last index
         ' down, so indexes stay valid as that list shrinks, and this happens before its own tags
         ' are removed.
         If Me.Contains(item) Then
            'Rimuove le variabili legate al dispositivo
            For c As Integer = item.Variabili.Count - 1 To 0 Step -1
               item.Variabili.Remove(item.Variabili.Item(c))
            Next
            item.RemoveTags()
            MyBase.Remove(item)
            ' Connessione is cleared only after the device's tags are removed and it has left the
            ' list.
            item.Connessione = Nothing
         End If
      End Sub
#End Region


   End Class
End Namespace
