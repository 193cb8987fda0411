' Writes a configuration object to an XML file and reads it back. WriteToFile puts two serialized
' parts inside one root element named after the object's type: first its ConfigurationInfo, then
' the object itself. ReadFromFile checks the root name, deserializes the info and then the object
' in that same order, and attaches the info through SetConfigurationInfo. GetConfigurationInfo
' reads only the first part, so it relies on the same layout.
Option Explicit On
Option Strict On

Imports System.Xml
Imports System.Xml.Serialization

Namespace Configurazione
    Public Class SerializeUtil
        ''' <summary>
        ''' All members are shared, so no instance is ever needed.
        ''' </summary>
        Private Sub New()
            ' nothing to do, just to avoid use
        End Sub

        Public Shared Sub WriteToFile(file As String, confFile As IConfigurationFile)

            ' Creo e scrivo il file di configurazione come XML
            Dim xmlSettings As New XmlWriterSettings With {
                .OmitXmlDeclaration = True,
                .Indent = True
            }
            ' Mapping an empty prefix to an empty namespace stops each serialized part from
            ' carrying the default xsi/xsd namespace declarations.
            Dim ns As New XmlSerializerNamespaces
            ns.Add("", "")

            Dim xml As XmlWriter = Nothing
            Dim xs As XmlSerializer

            Dim settingType As Type = confFile.GetType

            xml = XmlWriter.Create(file, xmlSettings)
            Try
                ' The root uses the runtime type's short Name, which ReadFromFile accepts
                ' alongside FullName.
                xml.WriteStartElement(settingType.Name, String.Empty)

                xs = New XmlSerializer(confFile.ConfigurationInfo.GetType)
                xs.Serialize(xml, confFile.ConfigurationInfo, ns)

                xs = New XmlSerializer(settingType)
                xs.Serialize(xml, confFile, ns)

                xml.WriteEndElement()
            Finally
                xml.Close()
            End Try

        End Sub

        Public Shared Function ReadFromFile(file As String, type As Type) As Object

            Dim xml = XmlReader.Create(file)

            Try
                ' With the XML declaration omitted on write, the first Read lands on the root
                ' element.
                xml.Read()
                If xml.Name = type.Name OrElse
                   xml.Name = type.FullName Then
                    Try
                        ' This steps past the root start tag so that Deserialize begins at the
                        ' ConfigurationInfo part.
                        xml.Read()
                        ' Leggo le informazioni sul file di configurazione
                        Dim xsInfo As New XmlSerializer(GetType(ConfigurationInfo))
                        Dim confInfo = CType(xsInfo.Deserialize(xml), ConfigurationInfo)
                        ' Creo un serializzatore per la settings type
                        Dim xs As New XmlSerializer(type)
                        Dim confFile = xs.Deserialize(xml)
                        ' assegno le info al file deserializzato
                        TryCast(confFile, IConfigurationFile).SetConfigurationInfo(confInfo)
                        Return confFile

                    Catch ex As Exception
                        Throw New Exception("Le impostazioni non possono essere lette dal file " + file, ex)
                    End Try
                Else
                    Throw New Exception("File di configurazione NON corretto!")
                End If
            Catch ex As Exception
                Throw ex
            Finally
                xml.Close()
            End Try

        End Function

        Public Shared Function GetConfigurationInfo(file As String) As ConfigurationInfo

            Dim xml = XmlReader.Create(file)

            Try
                xml.Read()
                ' This mirrors the two Reads in ReadFromFile but does not check the root name.
                xml.Read()
                ' Leggo le informazioni sul file di configurazione
                Dim xsInfo As New XmlSerializer(GetType(ConfigurationInfo))
                Return CType(xsInfo.Deserialize(xml), ConfigurationInfo)
            Catch ex As Exception
                Throw New Exception("Le impostazioni non possono essere lette dal file " + file, ex)
            Finally
                xml.Close()
            End Try

        End Function

    End Class
End Namespace
