Imports System
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.IO

Namespace Configurazione
''' <summary>
''' Classe statica contenente informazioni circa l'Applicazione in esecuzione
''' </summary>
Public NotInheritable Class App
  'Ritorna il path del file associato all'applicazione con la nuova estensione
  'senza il nome del file inserire un punto "."
  
  Private Shared mCartellaImpostazioni As String = String.Empty
  ''' <summary>
  ''' Cached path, filled on first use. Empty means it has not been computed yet.
  ''' </summary>
  Private Shared mCartellaImpostazioniGlobali As String = String.Empty

  Private Sub New()
  End Sub

  

  ''' <summary>
  ''' First namespace segment of the type, for example "Landador.Background.Timer" gives "Landador".
  ''' </summary>
  Private Shared Function getBaseName(ByVal t As Type) As String
    Return t.FullName.Split("."c)(0)
  End Function

  ''' <summary>
  ''' ricerca il file indicato di tipo .ico dentro l'Assembly in esecuzione e l'utilizza
  ''' per impostare icona del form.
  ''' </summary>
  ''' <param name="nome">nome dell'icona senza estensione mappata all'interno dell'exe. Es: un file Nome.ico all'interno del progetto va passato solo "Nome"</param>
  ''' <returns>
  ''' Un istanza di Icon in caso di successo nel caricamento, altrimenti Nothing.
  ''' Nei seguenti casi:
  ''' -non ci sono file di risorse Types nell'Assembly corrente
  ''' -non ci sono file con nome uguale a quello passato come argomento all'interno dell'Assembly
  ''' </returns>
  ''' <remarks>La ricerca dell'icona viene eseguita seguendo il Namespace Principale</remarks>
  Public Shared Function GetIcona(ByVal nome As String) As System.Drawing.Icon
   ' The assembly whose code called GetIcona, not this library.
   Dim assemblyChiamante As System.Reflection.Assembly = System.Reflection.Assembly.GetCallingAssembly
    If assemblyChiamante.GetTypes.Length = 0 Then Return Nothing
    ' Resource name is root namespace, icon name and ".ico". For example, root "Prog" and nome
    ' "Logo" give "Prog.Logo.ico".
    Dim nomeEspanso As String = getBaseName(assemblyChiamante.GetTypes(0)) & "." & nome & ".ico"
    Dim resStream As Stream = assemblyChiamante.GetManifestResourceStream(nomeEspanso)
    If (resStream Is Nothing) Then
      Return Nothing
    End If
    Return New System.Drawing.Icon(resStream)
  End Function

  Public Shared Function GetFileApp(ByVal est As String) As String
    ' est must be given without a leading dot, since one is added. For example, "xml" turns
    ' "C:\App\prog.exe" into "C:\App\prog.xml".
    Return System.IO.Path.ChangeExtension(Path, "." & est)
  End Function

  Public Shared Function GetFileApp(ByVal est As Estensioni) As String
    Select Case est
      Case Estensioni.INI
        Return System.IO.Path.ChangeExtension(Path, ".ini")
      Case Estensioni.CNF
        Return System.IO.Path.ChangeExtension(Path, ".cnf")
      Case Estensioni.CHM
        Return System.IO.Path.ChangeExtension(Path, ".chm")
      Case Estensioni.LOG
        Return System.IO.Path.ChangeExtension(Path, ".log")
      ' Any other value falls back to .ini.
      Case Else
        Return System.IO.Path.ChangeExtension(Path, ".ini")
    End Select
  End Function

  'Ritorna il nome del prodotto relativo allAssembly in esecuzione
  Public Shared ReadOnly Property Nome() As String
    Get
      Nome = Windows.Forms.Application.ProductName
    End Get
  End Property

  'Ritorna la descrizione estratta dalle proprietà del file esequibile relativi al prodotto in uso
  Public Shared ReadOnly Property Descrizione() As String
    Get
      Descrizione = System.Diagnostics.FileVersionInfo.GetVersionInfo(Path).Comments
    End Get
  End Property

  'Ritorna il path dell'eseguibile relativo al prodotto in esecuzione
  Public Shared ReadOnly Property Directory() As String
    Get
      ' Ends with a separator so file names can be appended directly.
      Directory = IO.Path.GetDirectoryName(Path) & System.IO.Path.DirectorySeparatorChar
    End Get
  End Property

  'Ritorna il path dell'eseguibile comprensivo di directory, nome file e estensione .exe relativo al prodotto in uso
  ''' <remarks>The entry assembly: under mono-service the process's own executable is mono-service.exe.</remarks>
  Public Shared ReadOnly Property Path() As String
    Get
      Return If(System.Reflection.Assembly.GetEntryAssembly()?.Location, Windows.Forms.Application.ExecutablePath)
    End Get
  End Property

  'Ritorna il nome dell'eseguibile senza estensione relativo al prodotto in uso
  Public Shared ReadOnly Property Assembly() As String
    Get
      Return IO.Path.GetFileNameWithoutExtension(Path)
    End Get
  End Property

  'Ritorna il copyright estratto dalle proprietà del file esequibile relativi al prodotto in uso
  Public Shared ReadOnly Property Copyright() As String
    Get
      Copyright = System.Diagnostics.FileVersionInfo.GetVersionInfo(Path).LegalCopyright
    End Get
  End Property

  'Ritorna la ragione sociale estratta dalle proprietà del file esequibile relativi al prodotto in uso
  Public Shared ReadOnly Property Azienda() As String
    Get
      Azienda = System.Diagnostics.FileVersionInfo.GetVersionInfo(Path).CompanyName
    End Get
  End Property

#Region "Properties Versione"
  ''' <summary>
  ''' Ritorna il numero di versione dell'Assembly. Es: 3.22.12.3
  ''' </summary>
  Public Shared ReadOnly Property Versione() As String
    Get
      Return Application.ProductVersion
    End Get
  End Property

  ''' <summary>
  ''' Ritorna il numero di versione maggiore. Es: 3
  ''' </summary>
  Public Shared ReadOnly Property VersioneMaggiore() As Integer
    Get
      Return Integer.Parse(Versione.Split(New Char() {"."})(0))
    End Get
  End Property

  ''' <summary>
  ''' Ritorna il numero di versione minore. Es: 22
  ''' </summary>
  Public Shared ReadOnly Property VersioneMinore() As Integer
    Get
      Return Integer.Parse(Versione.Split(New Char() {"."})(1))
    End Get
  End Property

  ''' <summary>
  ''' Ritorna il numero Build. Es: 12
  ''' </summary>
  Public Shared ReadOnly Property Build() As Integer
    Get
      Return Integer.Parse(Versione.Split(New Char() {"."})(2))
    End Get
  End Property

  ''' <summary>
  ''' Ritorna il numero di versione nel formato M.mm Build b Rev. r.  .Es: 3.22 Build 8 Rev. 2
  ''' </summary>
  Public Shared ReadOnly Property VersioneConRevisione() As String
    Get
      Dim v As String() = Versione.Split(New Char() {"."})
      Return Landador.Risorse.TestiComuni.Versione & " " & v(0) & "." & v(1).PadLeft(2, "0"c) & "  Build " & v(2) & "  Rev. " & v(3)
    End Get
  End Property

  ''' <summary>
  ''' Ritorna il numero di versione nel formato M.mm Es: 3.22
  ''' </summary>
  ''' <remarks>
  ''' Viene fatto il padding della parte minore con uno 0 per ottenerer una precisa buona formattazione
  ''' </remarks>
  Public Shared ReadOnly Property VersioneFormattata() As String
    Get
      Dim v As String() = Versione.Split(New Char() {"."})
      Return Landador.Risorse.TestiComuni.Versione & " " & v(0) & "." & v(1).PadLeft(2, "0"c)
    End Get
  End Property
#End Region

  ''' <summary>
  ''' Ritorna il GUID relativo al prodotto in uso
  ''' </summary>
  Public Shared ReadOnly Property GUID() As System.Guid
    Get
      ' Reads the GuidAttribute of the calling assembly. If that assembly has none, ataa is
      ' Nothing and the next line throws.
      Dim ataa As GuidAttribute = System.Attribute.GetCustomAttribute(System.Reflection.Assembly.GetCallingAssembly, GetType(System.Runtime.InteropServices.GuidAttribute))
      Return New Guid(ataa.Value)
    End Get
  End Property

  ''' <summary>
  ''' Ritorna la directory delle impostazioni globali accessibile a tutti gli utenti. La Directory
  ''' non è su esecuzione utilente ma su esecuzione amministrativa
  ''' </summary>
  ''' <remarks>
  ''' La Directory impostazioni Globali utilizzata NON corrisponde a quella visibile dell'utente.
  ''' non deve essere utilizzata in modo interattivo
  ''' </remarks>
  Public Shared ReadOnly Property CartellaImpostazioniGlobali() As String
    Get
      ' Computed and created once per process, then served from the cache. The path is
      ' CommonApplicationData\Landador\<exe name>\.
      If String.IsNullOrEmpty(mCartellaImpostazioniGlobali) Then
        ' Utilizza la cartella dati comune a tutti gli utenti
        mCartellaImpostazioniGlobali = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Landador\" & Assembly & "\"

        ' Se non c'è crealo.
        If IO.Directory.Exists(mCartellaImpostazioniGlobali) = False Then
          IO.Directory.CreateDirectory(mCartellaImpostazioniGlobali)
        End If
      End If
      Return mCartellaImpostazioniGlobali
    End Get
  End Property

  'Ritorna il path della cartella delle impostazioni relative a quel tipo di applicazione e l'utente
  ''' <summary>
  ''' Ritorna la directory per salvataggio configurazioni e impostazioni. Da utilizzare se sai essere utente.
  ''' E' più efficienet in quanto evita in chiamate successive ad evaluate del sistema operativo
  ''' </summary>
  ''' <remarks>
  ''' Nella directory viene inserita una cartella contenente il nome dell'assembely per evitare
  ''' conflitti tra progetti interni ad uno stesso utente
  ''' </remarks>
  Public Shared ReadOnly Property CartellaImpostazioni() As String
    Get
      ' Checked on every call. Non-interactive processes, such as services, get the shared folder
      ' instead of a per-user one.
      If Environment.UserInteractive Then
        If String.IsNullOrEmpty(mCartellaImpostazioni) Then
          ' Utilizza la cartella dell'utente corrente, permettendo una lettura/scrittura
          mCartellaImpostazioni = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Landador\" & Assembly & "\"

          ' Se non c'è crealo.
          If IO.Directory.Exists(mCartellaImpostazioni) = False Then
            IO.Directory.CreateDirectory(mCartellaImpostazioni)
          End If
        End If
        Return mCartellaImpostazioni
      Else
        Return CartellaImpostazioniGlobali
      End If
    End Get
  End Property

  ''' <summary>
  ''' Ritorna il path usato per il salvataggio delle impostazioni globali del prodotto salvate con estensione .ini
  ''' </summary>
  Public Shared ReadOnly Property FileImpostazioni() As String
    Get
      ' Per-user folder when interactive, shared folder otherwise.
      Return CartellaImpostazioni & Assembly & ".ini"
    End Get
  End Property

  ''' <summary>
  ''' Ritorna il path usato per il file di log con estensione .log.
  ''' Il contenuto del log deve essere modificato e implementato volta per volta, non esiste quindi un Architettura comune specifica.
  ''' </summary>
  Public Shared ReadOnly Property FileLog() As String
    Get
      Return CartellaImpostazioni & Assembly & ".log"
    End Get
  End Property

  ''' <summary>
  ''' Ritorna il path usato per il file della licenza con estensione .lic
  ''' </summary>
  Public Shared ReadOnly Property FileLicenza() As String
    Get
      ' Always in the shared folder, whatever user runs the program.
      Return CartellaImpostazioniGlobali & Assembly & ".lic"
    End Get
  End Property

End Class

End Namespace
