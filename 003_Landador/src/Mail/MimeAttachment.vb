Imports System.Net.Mime

Namespace Mail
''' <summary> Classe per realizzare gli allegati di una mail, sovrascritta
''' per specificare anche la posizione dell'allegato in modo da abilitare
''' l'integrazione in MIME.
''' Il content-id lo fa in automatico perché lato parser è meglio
''' usare il nome del file als content-id del file
''' </summary>
Public Class MimeAttachment : Inherits System.Net.Mail.Attachment


  ''' <summary>Nome file (già privato dalle info di percorso) </summary>
  Public Property FileName() As String
    Get
      Return Me.mFileName
    End Get
    Set(ByVal value As String)
      Me.mFileName = value
    End Set
  End Property
  Private mFileName As String

  ''' <summary>Indica se l'allegato deve essere considerato 
  ''' "giustapposto" al corpo della mail oppure un allegato vero e proprio.
  ''' Non richiede l'impostazione del Content-ID.
  ''' </summary>
  ''' <remarks>Serve per la standizzazione in formato MIME</remarks>
  Public Property Location() As AttachmentLocation
    Get
      Return Me.mLocation
    End Get
    Set(ByVal value As AttachmentLocation)
      Me.mLocation = value
    End Set
  End Property
  Private mLocation As AttachmentLocation

  Public Sub New(ByVal fileName As String, ByVal contentType As ContentType, ByVal location As AttachmentLocation)
    MyBase.New(fileName)
    ' The name is stored exactly as passed, including any path the base constructor used to open
    ' the file.
    Me.mFileName = fileName
    ' assegna i parametri di MyBase
    Me.ContentType = contentType
    ' This only sets the field; the base ContentDisposition stays as the base constructor left it.
    Me.Location = location
  End Sub

  Public Sub New(ByVal filename As String)
    ' With no type given, content is sent as generic binary, placed as Attachmed.
    Me.New(filename, New ContentType("application/octet-stream"), AttachmentLocation.Attachmed)
  End Sub

  ''' <summary>
  ''' Returns the stored name unchanged, so it can include a path.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return mFileName
  End Function

End Class
End Namespace
