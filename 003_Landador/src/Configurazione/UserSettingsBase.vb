Option Explicit On
Option Strict On

Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Runtime.Serialization

Namespace Configurazione

    ''' <summary>
    ''' Classe che implementa un gestore base xml per risorse utente
    ''' </summary>
    Public MustInherit Class UserSettingsBase

        ''' <summary>
        ''' File and BackupFile are XmlIgnore, so neither goes into the XML. Restoring from a file
        ''' sets mFile afterwards, and BackupFile comes from the constructor.
        ''' </summary>
        Private mFile As String = String.Empty
        Private mBackupFile As Boolean

        ''' <summary>
        ''' Nuovo gestore base xml con backup
        ''' </summary>
        Sub New()
            ' When a derived type's parameterless constructor chains here, deserialized instances
            ' start with the default path and backups enabled.
            Me.New(True)
        End Sub

        ''' <summary>
        ''' Nuovo gestore base xml, specificando 
        ''' se effettuare backup della versione precedente
        ''' </summary>
        Sub New(ByVal backupFile As Boolean)
            mBackupFile = backupFile
            Try
                ' On failure mFile stays empty and Save then writes nothing. Restore(Of T)()
                ' builds the same path, so both refer to one file per type name.
                mFile = App.Directory & App.Assembly & "." & Me.GetType.Name & ".xml"
            Catch ex As Exception
                ' errori ignorati
            End Try
        End Sub

        ''' <summary>
        ''' Nuovo gestore base xml con backup specificando 
        ''' il file di configurazione
        ''' </summary>
        Sub New(ByVal file As String)
            Me.New(file, True)
        End Sub

        ''' <summary>
        ''' Nuovo gestore base xml specificando 
        ''' il file di configurazione
        ''' e se effettuare backup della versione precedente
        ''' </summary>
        Sub New(ByVal file As String, _
                ByVal backupFile As Boolean)
            mBackupFile = backupFile
            mFile = file
        End Sub

        ''' <summary>
        ''' Rappresenta il file corrente di restore/save
        ''' </summary>
        <XmlIgnore()> _
        Public Property File() As String
            Get
                Return mFile
            End Get
            Set(ByVal value As String)
                mFile = value
            End Set
        End Property

        ''' <summary>
        ''' Indica se eseguire o meno un backup del file precedente
        ''' </summary>
        <XmlIgnore()> _
        Public Property BackupFile() As Boolean
            Get
                Return mBackupFile
            End Get
            Set(ByVal value As Boolean)
                mBackupFile = value
            End Set
        End Property

        ''' <summary>
        ''' Rappresenta il salvataggio della class
        ''' </summary>
        Public Overridable Sub Save()
            saveToFile(mFile)
        End Sub

        ''' <summary>
        ''' Rappresenta il salvataggio su un nuovo file
        ''' </summary>
        Public Overridable Sub Save(ByVal file As String)
            ' The new path is kept even if writing fails.
            mFile = file
            saveToFile(file)
        End Sub

        ''' <summary>
        ''' Rappresenta il contenuto della classe 
        ''' </summary>
        Public ReadOnly Property Contents() As String
            Get

                Dim strWtr As New StringWriter

                Try
                    ' Any serialization failure yields an empty string instead of an exception.
                    Dim xs As New SafeXmlSerializer(Me.GetType)
                    xs.Serialize(strWtr, Me)

                    Return strWtr.ToString

                Catch ex As Exception

                    Return String.Empty

                Finally
                    strWtr.Close()
                    strWtr.Dispose()
                End Try

            End Get
        End Property

        Private Sub saveToFile(ByVal file As String)

            ' se non valorizzato esce
            If String.IsNullOrEmpty(file) Then
                ' An empty path, as left by RestoreFromString, makes saving a silent no-op.
                Exit Sub
            End If

            'BackUp eventuale file precedente
            Dim backupFile As String = file & "_bak"

            ' For example, "Foo.xml" is moved to "Foo.xml_bak". The old backup is deleted first
            ' because File.Move fails when the destination exists.
            If IO.File.Exists(file) AndAlso mBackupFile Then
                If IO.File.Exists(backupFile) Then
                    IO.File.Delete(backupFile)
                End If
                IO.File.Move(file, backupFile)
            End If

            ' serialize
            Dim fStr As FileStream = IO.File.Create(file)

            ' If serialization throws, the new file may be incomplete. With backups on, the
            ' previous content remains in the _bak copy; without them, File.Create has already
            ' emptied the old file.
            Try

                Dim xs As New SafeXmlSerializer(Me.GetType)
                xs.Serialize(fStr, Me)

            Catch ex As Exception
                Throw New UserSettingsException(String.Format(Testi.TestiDLL.UserSettingsWriteError, file), ex)
            Finally
                fStr.Close()
                fStr.Dispose()
            End Try

        End Sub

        ''' <summary>
        ''' Overloads hides the base Serialize(Stream) and Serialize(TextWriter) only for calls made
        ''' through a SafeXmlSerializer reference. Calls through an XmlSerializer variable get the
        ''' base behaviour.
        ''' </summary>
        Public Class SafeXmlSerializer
            Inherits XmlSerializer

            Public Sub New(ByVal type As Type)
                MyBase.New(type)
            End Sub

            Public Overloads Sub Serialize(ByVal stream As Stream, ByVal o As [Object])
                Dim xws As New XmlWriterSettings()
                ' Entitize writes line breaks inside values as character references, so they
                ' survive the line-break normalization an XML reader applies.
                xws.NewLineHandling = NewLineHandling.Entitize
                xws.Indent = True
                Using xmlWtr As XmlWriter = XmlWriter.Create(stream, xws)
                    MyBase.Serialize(xmlWtr, o)
                End Using
            End Sub

            Public Overloads Sub Serialize(ByVal textWriter As TextWriter, ByVal o As [Object])
                Dim xws As New XmlWriterSettings()
                xws.NewLineHandling = NewLineHandling.Entitize
                xws.Indent = True
                Using xmlWtr As XmlWriter = XmlWriter.Create(textWriter, xws)
                    MyBase.Serialize(xmlWtr, o)
                End Using
            End Sub

        End Class

        ''' <summary>
        ''' Rappresenta il ripristino dell'oggetto dal file impostato o standard
        ''' </summary>
        Public Shared Function Restore(Of T As UserSettingsBase)(ByVal file As String) As T
            Return CType(restoreFromFile(GetType(T), file), T)
        End Function

        ''' <summary>
        '''  Rappresenta il ripristino dell'oggetto dal file impostato o standard
        ''' </summary>
        Public Shared Function Restore(Of T As UserSettingsBase)() As T
            Dim file As String = App.Directory & App.Assembly & "." & GetType(T).Name & ".xml"
            Return CType(restoreFromFile(GetType(T), file), T)
        End Function

        ''' <summary>
        '''  Rappresenta il ripristino dell'oggetto dallo stream specificato.
        ''' </summary>
        Public Shared Function Restore(Of T As UserSettingsBase)(ByVal stream As Stream) As T
            Dim xs As XmlSerializer
            Try
                xs = New XmlSerializer(GetType(T))
                ' The stream must be seekable. It is rewound and then closed in every case, so the
                ' caller cannot reuse it. File keeps whatever the constructor set.
                stream.Position = 0
                Dim o As T = CType(xs.Deserialize(stream), T)

                Return o

            Catch ex As Exception

                ' we failed to restore the settings - throw an exception
                Throw New UserSettingsException(Testi.TestiDLL.UserSettingsReadStreamError, ex)

            Finally
                stream.Close()
            End Try
        End Function

        Private Shared Function restoreFromFile(ByVal type As Type, ByVal file As String) As UserSettingsBase

            Dim fStr As FileStream

            Try
                ' Any open failure, not only a missing file, is reported with the file-not-found
                ' message.
                fStr = IO.File.OpenRead(file)
            Catch ex As Exception
                Throw New UserSettingsException(String.Format(Testi.TestiDLL.UserSettingsFileNotFound, file), ex)
            End Try

            Try
                ' input stream not null then deserialize
                Dim xs As New XmlSerializer(type)

                ' Read the stream into a byte array
                Dim buffer() As Byte = New [Byte](CInt(fStr.Length) - 1) {}
                fStr.Read(buffer, 0, CInt(fStr.Length))
                Dim ms As New MemoryStream(buffer)
                ms.Position = 0

                ' deserialize
                Dim o As UserSettingsBase = CType(xs.Deserialize(ms), UserSettingsBase)
                ' Remembers the source path so a later Save writes back to the same file.
                o.mFile = file
                ms.Close()
                Return o

            Catch ex As Exception

                ' we failed to restore the settings - throw an exception
                Throw New UserSettingsException(String.Format(Testi.TestiDLL.UserSettingsReadError, file), ex)

            Finally
                fStr.Close()
            End Try
        End Function

        ''' <summary>
        ''' Rappresenta il ripristino dell'ogetto dalla stringa specificata.
        ''' </summary>
        Public Shared Function RestoreFromString(Of T As UserSettingsBase)(ByVal str As String) As T
            Return CType(restoreFromStringInternal(GetType(T), str), T)
        End Function

        Private Shared Function restoreFromStringInternal(ByVal type As Type, ByVal str As String) As UserSettingsBase
            Try
                ' deserialize
                Dim xs As New SafeXmlSerializer(type)
                ' Deserialize is the inherited one; SafeXmlSerializer only changes writing.
                Dim strRdr As New StringReader(str)
                Dim o As UserSettingsBase = CType(xs.Deserialize(strRdr), UserSettingsBase)
                ' Clears the path, so Save() does nothing until a file is given with Save(file).
                o.mFile = String.Empty
                strRdr.Close()
                Return o
            Catch ex As Exception
                Throw New UserSettingsException(Testi.TestiDLL.UserSettingsReadStringError, ex)
            End Try
        End Function

    End Class

    ''' <remarks>
    ''' Exception raised by the UserSettings class.
    ''' </remarks>
    <Serializable()> _
    Public Class UserSettingsException
        Inherits Exception
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal innerException As Exception)
            MyBase.New(message, innerException)
        End Sub
        ''' <summary>
        ''' Lets the exception be rebuilt from serialized data, as Serializable exception types
        ''' require.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

End Namespace
