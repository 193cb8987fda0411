Option Explicit On
Option Strict On

Imports System.Text
Imports System
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Linq

Namespace Configurazione
    ''' <summary>
    ''' Gestione file INI
    ''' </summary>
    Public Class INI
        Private Const MAX_LUNGHEZZA As Integer = 256

        ''' <summary>
        ''' Booleans are stored as "1"/"0", and the stored text is compared against these constants.
        ''' </summary>
        Private Const ZERO As String = "0"
        Private Const UNO As String = "1"

        ' File da trattare
        Private mFile As String = String.Empty
        ' Sezione corrente
        Private mSezione As String = NullSection

        Private Const SectionOpenChar As Char = "["c
        Private Const SectionCloseChar As Char = "]"c
        Private Const NameValueDelimChar As Char = "="c
        Private Const CommentChar As Char = ";"c
        ''' <summary>
        ''' Dictionary key of the section holding keys that appear before any header; Contents
        ''' writes its keys with no header line. A "[]" line in the text does not map here: it gives
        ''' a section named "".
        ''' </summary>
        Private Const NullSection As String = "[]"

        ''' <summary>
        ''' Section and key names are compared case-sensitively, since the dictionaries use the
        ''' default string comparer.
        ''' </summary>
        Private mSections As New Dictionary(Of String, Section)

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Stabilisce il file su cui lavorare
        ''' </summary>
        ''' <param name="nomeFile">Nome completo file</param>
        Sub New(nomeFile As String)
            mFile = nomeFile
        End Sub

        Public Property File() As String
            Get
                Return mFile
            End Get
            Set(ByVal Value As String)
                mFile = Value
            End Set
        End Property

        ''' <summary>
        ''' Stabilisce la sezione su cui lavorare
        ''' </summary>
        ''' <value>Nome sezione su cui operare. Se la sezione è una stringa vuota
        ''' lavora sulla section "[]" </value>
        Public Property Sezione() As String
            Get
                ' Maps the internal "[]" back to an empty string, so a section explicitly set to
                ' "[]" also reads back as empty.
                If mSezione = NullSection Then
                    Return String.Empty
                Else
                    Return mSezione
                End If

            End Get
            Set(ByVal Value As String)
                ' Nothing equals String.Empty in VB comparison, so Nothing also selects the
                ' header-less section.
                If Value = String.Empty Then
                    mSezione = NullSection
                Else
                    mSezione = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Rappresenta l'array di chiavi della sezione specificata
        ''' </summary>
        ''' <param name="sezione">Sezione</param>
        ''' <value>Nome della chiave</value>
        ''' <returns>Stringa o vuota</returns>
        Public ReadOnly Property NomiChiavi(ByVal sezione As String) As String()
            Get
                Dim chiavi As New List(Of String)

                Dim sez As Section

                Dim t As Key

                ' Uses the raw internal name: pass "[]", not an empty string, for keys outside any
                ' section. A missing section gives an empty array.
                If mSections.ContainsKey(sezione) Then
                    sez = mSections(sezione)

                    For Each t In sez.Keys.Values
                        chiavi.Add(t.Name)
                    Next
                End If

                Return chiavi.ToArray

            End Get
        End Property

        ''' <summary>
        ''' Rappresenta l'array dei nomi delle sezioni
        ''' </summary>
        ''' <returns>array di nomi</returns>
        Public ReadOnly Property NomiSezioni() As String()
            Get
                ' carica l'array
                Dim listSections(mSections.Count - 1) As String
                ' With no sections the bound is -1, which gives an empty array. The header-less
                ' section is listed as "[]".
                Dim t As Section
                Dim i As Integer = 0
                For Each t In mSections.Values
                    listSections(i) = t.Name
                    i += 1
                Next

                Return listSections

            End Get
        End Property

        ''' <summary>
        ''' Rappresenta il contenuto del file INI in formato stringa
        ''' </summary>
        ''' <value>Contenuto</value>
        ''' <returns>Stringa o vuota</returns>
        Public Property Contents() As String
            Get
                Dim str As New StringBuilder
                Dim t As Section
                Dim t2 As Key

                For Each t In mSections.Values.OrderBy(Function(s) s.Name <> NullSection)
                    If t.Name IsNot Nothing Then
                        If t.Name <> NullSection Then
                            str.AppendLine("[" & t.Name & "]")
                        End If
                    End If
                    For Each t2 In t.Keys.Values
                        ' A key with a Nothing value is written as "name=", so after reloading its
                        ' value is an empty string rather than Nothing.
                        str.AppendLine(t2.Name & "=" & t2.Value)
                    Next
                    ' A blank line separates sections; the parser skips empty lines.
                    str.AppendLine()
                Next
                Return str.ToString

            End Get
            Set(ByVal Value As String)

                Dim line As String
                Dim cleanLine As String

                ' Cleared before the empty check, so assigning Nothing or "" erases every section.
                mSections.Clear()

                If String.IsNullOrEmpty(Value) Then Exit Property

                ' Inizio la lettura
                Using reader As New StringReader(Value)
                    ' Value is non-empty here, so the first ReadLine cannot return Nothing.
                    line = reader.ReadLine.Trim
                    cleanLine = line.Trim
                    Dim CurrentSect As Section = Nothing

                    ' Loop thru all the lines
                    Do

                        cleanLine = line.Trim
                        If cleanLine.Length > 0 Then

                            ' Only the first character decides: '[' starts a section, anything
                            ' else is a key line.
                            Select Case cleanLine.Substring(0, 1)
                                Case SectionOpenChar
                                    ' Inizio sezione
                                    If cleanLine.Contains(SectionCloseChar) Then
                                        ' The name is the text between '[' and the first ']', so
                                        ' "[Main] x" gives "Main". Without ']' the rest of the
                                        ' line is used, so "[Main" also gives "Main".
                                        CurrentSect = New Section(cleanLine.Substring(1, cleanLine.IndexOf(SectionCloseChar) - 1))
                                    Else
                                        CurrentSect = New Section(cleanLine.Substring(1, cleanLine.Length - 1))
                                    End If

                                    ' Aggiunge la sezione solo se non è già presente
                                    If Not mSections.ContainsKey(CurrentSect.Name) Then
                                        mSections.Add(CurrentSect.Name, CurrentSect)
                                    Else
                                        CurrentSect = mSections(CurrentSect.Name)
                                    End If
                                Case Else
                                    ' Inizio chiave
                                    Dim kname As String
                                    Dim knamevalue As String
                                    ' The name is trimmed. "Colore=Rosso" gives name "Colore" and
                                    ' value "Rosso"; a line without '=' becomes a key whose value
                                    ' is Nothing.
                                    If cleanLine.Contains(NameValueDelimChar) Then
                                        kname = cleanLine.Substring(0, cleanLine.IndexOf(NameValueDelimChar)).Trim
                                        knamevalue = cleanLine.Substring(cleanLine.IndexOf(NameValueDelimChar) + 1)
                                    Else
                                        kname = cleanLine
                                        knamevalue = Nothing
                                    End If

                                    ' Keys before any header go into the "[]" section, created on
                                    ' first use.
                                    If CurrentSect Is Nothing Then
                                        CurrentSect = New Section(NullSection)
                                        mSections.Add(CurrentSect.Name, CurrentSect)
                                    End If

                                    ' When a key repeats within a section, only its first value is
                                    ' kept.
                                    If Not CurrentSect.Keys.ContainsKey(kname) Then
                                        Dim key As New Key(kname, knamevalue)

                                        ' Aggiunge la chiave
                                        CurrentSect.Keys.Add(key.Name, key)
                                    End If
                            End Select

                        End If

                        ' The loop body runs once before the test, and Nothing from ReadLine marks
                        ' the end of the text.
                        line = reader.ReadLine()

                    Loop While Not line Is Nothing
                    ' Chiude
                    reader.Close()
                End Using

            End Set
        End Property

        ''' <summary>
        ''' Cancella una chiave
        ''' </summary>
        ''' <param name="sezione">Sezione</param>
        ''' <param name="chiave">Chiave</param>
        Public Sub CancellaChiave(ByVal sezione As String, _
                               ByVal chiave As String)

            ' Lookups use the raw, case-sensitive names; a missing section or key makes the call a
            ' no-op.
            Dim sect As Section = Nothing

            Try
                sect = mSections(sezione)
            Catch ex As Exception
                ' La section non esiste
                Exit Sub
            End Try

            ' Cancella la chiave
            Try
                Dim dummy As Key = sect.Keys(chiave)
            Catch ex As Exception
                ' La chiave non esiste
                Exit Sub
            End Try

            sect.Keys.Remove(chiave)

        End Sub

        ''' <summary>
        ''' Cancella una sezione
        ''' </summary>
        ''' <param name="sezione">Sezione</param>
        Public Sub CancellaSezione(ByVal sezione As String)

            ' A missing section makes the call a no-op.
            Try
                Dim dummy As Section = mSections(sezione)
            Catch ex As Exception
                ' La section non esiste
                Exit Sub
            End Try

            mSections.Remove(sezione)

        End Sub

        ''' <summary>
        ''' Scrive la chiave sulla sezione corrente di un file INI
        ''' </summary>
        ''' <param name="chiave">Rappresenta la chiave da scrivere</param>
        ''' <param name="valore">Rappresenta il Valore da assegnare</param>
        Public Sub ScriviChiave(ByVal chiave As String, _
                               ByVal valore As String)

            ' Writes into the current section (Sezione) and creates it on first write. An existing
            ' key's value is overwritten.
            Dim sect As Section = Nothing

            Dim key As Key = Nothing

            If mSections.ContainsKey(mSezione) Then
                sect = mSections(mSezione)
            Else
                sect = New Section(mSezione)
                mSections.Add(mSezione, sect)

                ' Aggiunge la chiave
                key = New Key(chiave, valore)
                sect.Keys.Add(chiave, key)
                Exit Sub
            End If

            If sect.Keys.ContainsKey(chiave) Then
                sect.Keys(chiave).Value = valore
            Else
                key = New Key(chiave, valore)
                sect.Keys.Add(chiave, key)
            End If

        End Sub

        ''' <summary>
        ''' Scrive la chiave sulla sezione corrente di un file INI
        ''' </summary>
        ''' <param name="chiave">Rappresenta la chiave da scrivere</param>
        ''' <param name="valore">Rappresenta il Valore da assegnare</param>
        Public Sub ScriviChiave(ByVal chiave As String, _
                               ByVal valore As Boolean)

            If valore Then
                ' LeggiChiave(Boolean) reads "1"/"0" back on its fast path.
                ScriviChiave(chiave, "1")
            Else
                ScriviChiave(chiave, "0")
            End If

        End Sub

        ''' <summary>
        ''' Scrive la chiave sulla sezione corrente di un file INI
        ''' </summary>
        ''' <param name="chiave">Rappresenta la chiave da scrivere</param>
        ''' <param name="valore">Rappresenta il Valore da assegnare</param>
        Public Sub ScriviChiave(ByVal chiave As String, _
                               ByVal valore As Integer)

            ScriviChiave(chiave, valore.ToString)
        End Sub

        ''' <summary>
        ''' Legge la chiave sulla sezione corrente di un file INI
        ''' </summary>
        ''' <param name="chiave">Rappresenta la chiave da leggere</param>
        ''' <param name="valoreDefault">Rappresenta il Valore di default se la chiave non esiste</param>
        ''' <returns>Stringa da leggere</returns>
        Public Function LeggiChiave(ByVal chiave As String, _
                              ByVal valoreDefault As String) As String

            ' The default is returned only when the section or key is absent. A key parsed from a
            ' line without '=' returns Nothing, not the default.
            Dim sect As Section = Nothing

            If mSections.ContainsKey(mSezione) Then
                sect = mSections(mSezione)
            Else
                Return valoreDefault
            End If

            If sect.Keys.ContainsKey(chiave) Then
                Return sect.Keys(chiave).Value
            End If

            Return valoreDefault

        End Function

        ''' <summary>
        ''' Legge la chiave sulla sezione corrente di un file INI
        ''' </summary>
        ''' <param name="chiave">Rappresenta la chiave da leggere</param>
        ''' <param name="valoreDefault">Rappresenta il Valore di default in caso di errore</param>
        ''' <returns>Valore letto</returns>
        Public Function LeggiChiave(ByVal chiave As String, _
                              ByVal valoreDefault As Boolean) As Boolean
            Dim Intero As String

            'Chiama la funzione di lettura
            If valoreDefault Then
                ' The default is passed as "1"/"0", so a missing key goes through the same
                ' conversion as a stored value.
                Intero = LeggiChiave(chiave, UNO)
            Else
                Intero = LeggiChiave(chiave, ZERO)
            End If

            If Intero = UNO Then
                Return True
            ElseIf Intero = ZERO Then
                Return False
            Else
                ' Accepts "True"/"False" in any letter case, then any integer: "2" or "-3" give
                ' True and "0" gives False. Other text gives the default.
                Try
                    Return Boolean.Parse(Intero)
                Catch Ex As Exception
                    ' Converte in intero
                    Dim valoreIntero As Integer
                    Try
                        valoreIntero = Integer.Parse(Intero)
                        Return (valoreIntero <> 0)
                    Catch IntEx As Exception
                        ' Ritorna il default
                        Return valoreDefault
                    End Try
                End Try
            End If

        End Function

        ''' <summary>
        ''' Legge la chiave sulla sezione corrente di un file INI
        ''' </summary>
        ''' <param name="chiave">Rappresenta la chiave da leggere</param>
        ''' <param name="valoreDefault">Rappresenta il Valore di default in caso di errore</param>
        ''' <returns>Valore letto</returns>
        Public Function LeggiChiave(ByVal chiave As String, _
                              ByVal valoreDefault As Integer) As Integer
            Dim Stringa As String

            'Chiama la funzione di lettura
            Stringa = LeggiChiave(chiave, valoreDefault.ToString)

            ' Converte in intero
            Try
                ' Non-numeric text and values outside the Integer range, such as "3000000000",
                ' return the default.
                Return Integer.Parse(Stringa)
            Catch ex As Exception
                Return valoreDefault
            End Try

        End Function

        Public Sub CancellaTutto()
            ' Clears memory only; the file changes at the next SaveFile.
            mSections.Clear()
        End Sub

        ''' <summary>
        ''' Carica una serie di chiavi dentro un file INI
        ''' </summary>
        Public Sub LoadFile()

            Dim txt As String = String.Empty

            ' A missing file or empty name still assigns an empty Contents, which clears every
            ' section loaded before.
            If Not String.IsNullOrEmpty(mFile) AndAlso
               System.IO.File.Exists(mFile) Then
                Using reader As StreamReader = (New FileInfo(mFile).OpenText())
                    txt = reader.ReadToEnd()
                    reader.Close()
                End Using
            End If

            Contents = txt

        End Sub

        ''' <summary>
        ''' Carica una serie di chiavi dentro un file INI
        ''' </summary>
        ''' <param name="fileName">Nome di file completo</param>
        Public Sub LoadFile(fileName As String)
            ' An empty name keeps the previously set file.
            If Not String.IsNullOrEmpty(fileName) Then
                mFile = fileName
            End If
            LoadFile()
        End Sub

        ''' <summary>
        ''' Salva la tabella delle chiavi del file INI 
        ''' </summary>
        Public Sub SaveFile()

            If mFile IsNot Nothing Then
                ' CreateText replaces any existing file with the full current content.
                Using writer As StreamWriter = (New FileInfo(mFile).CreateText())
                    writer.Write(Contents)
                    writer.Flush()
                    writer.Close()
                End Using
            End If

        End Sub

        ''' <summary>
        ''' Salva la tabella delle chiavi del file INI 
        ''' </summary>
        ''' <param name="fileName">Nome di file completo</param>
        Public Sub SaveFile(fileName As String)
            ' An empty name keeps the previously set file.
            If Not String.IsNullOrEmpty(fileName) Then
                mFile = fileName
            End If
            SaveFile()
        End Sub

        ''' <summary>
        ''' Rappresenta la classe che gestisce una section
        ''' </summary>
        Private Class Section
            ''' <summary>
            ''' Keyed by Key.Name; the parser and ScriviChiave always add a key under its own name.
            ''' </summary>
            Private mKeys As New Dictionary(Of String, Key)
            Private mName As String = String.Empty

            Public Sub New()

            End Sub

            Public Sub New(sectionName As String)
                Name = sectionName
            End Sub

            Public ReadOnly Property Keys As Dictionary(Of String, Key)
                Get
                    Return mKeys
                End Get
            End Property

            Public Property Name As String
                Get
                    Return mName
                End Get
                Set(value As String)
                    mName = value
                End Set
            End Property

        End Class

        ''' <summary>
        ''' Rappresenta la classe che gestisce una key
        ''' </summary>
        Private Class Key
            Private mName As String
            Private mValue As String

            Sub New(ByVal KeyName As String, _
                    ByVal Value As String)
                Name = KeyName
                Me.Value = Value
            End Sub

            Sub New()

            End Sub

            Public Property Name() As String
                Get
                    Return mName
                End Get
                Set(ByVal Value As String)
                    mName = Value
                End Set
            End Property

            Public Property Value() As String
                Get
                    Return mValue
                End Get
                Set(ByVal Value As String)
                    mValue = Value
                End Set
            End Property

        End Class

    End Class
End Namespace
