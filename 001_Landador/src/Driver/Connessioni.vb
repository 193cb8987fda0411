Imports System.ServiceProcess
Imports Landador.Risorse.DefinitionDS

Namespace Driver
   ''' <summary>
   ''' Connections of one project. Add, Insert and Remove are Shadows, so calls made through a
   ''' List(Of Connessione) reference reach the base methods and skip the Parent and tag handling.
   ''' </summary>
   Public Class Connessioni
      Inherits List(Of Connessione)

#Region " Membri e Proprieta'"

      Private mProject As Project


#End Region

#Region " Costruttore "
      Public Sub New(ByVal project As Project)
         'L'argomento rappresenta il progetto nel quale e' inserita questa istanza
         mProject = project
      End Sub
#End Region

#Region " Funzioni "

      ''' <summary>
      ''' Aggiunge un nuovo oggetto Connessione alla lista.
      ''' </summary>
      ''' <param name="item">Oggetto Connessione</param>
      ''' <remarks>Questa funzione sovrascrive l'omonima funzione definita nella classe da cui e' derivata.
      ''' L'utilizzo dell'operatore Shadows permette di nascondere lo scope della macro descritta nella classe base</remarks>
      Public Shadows Sub Add(ByVal item As Connessione)
         MyBase.Add(item)
         item.Parent = Me
         item.AddTags()
      End Sub

      Public Shadows Sub Insert(ByVal index As Integer, ByVal item As Connessione)
         MyBase.Insert(index, item)
         item.Parent = Me
         item.AddTags()
      End Sub

      ''' <summary>
      ''' Rimuove l'oggetto dalla lista
      ''' </summary>
      ''' <param name="item">Connessione da rimuovere</param>
      ''' <remarks></remarks>
      Public Shadows Sub Remove(ByVal item As Connessione)
         ' A connection not in the list is ignored, so removing it twice does nothing.
         If Me.Contains(item) Then
            ' Walks from the end so the indexes stay valid while Remove shrinks the list.
            For c As Integer = item.Dispositivi.Count - 1 To 0 Step -1
               item.Dispositivi.Remove(item.Dispositivi(c))
            Next
            item.RemoveTags()
            MyBase.Remove(item)
            item.Parent = Nothing
         End If
      End Sub

      Public Shadows Sub RemoveAll()
         For c As Integer = Me.Count - 1 To 0 Step -1
            ' Goes through the shadowed Remove so each connection's devices and tags go too. It
            ' walks backwards for the same index reason, and an empty list does nothing.
            Me.Remove(MyBase.Item(c))
         Next
      End Sub

      Public ReadOnly Property Project As Project
         Get
            Return mProject
         End Get

      End Property
#End Region


   End Class
End Namespace
