' Converts between absolute and relative paths and wraps common file and directory operations.
' GetFullPath resolves the forms GetRelativePath produces, namely a ".\" prefix, leading "..\"
' segments, or an unchanged rooted path, against a base directory. When splitting, both skip the
' first three characters, the length of a drive root such as "C:\". The read and write helpers
' open, use and close one stream per call. DeepCopy copies a directory tree recursively, and
' ChangeName swaps a file's base name.
Imports System.IO
Imports System.Text
Imports Landador.Extensions

Namespace Utils
Public NotInheritable Class FileUtils

    Private Sub New()
    End Sub

    Public Shared Function GetFullPath(ByVal directory As String, ByVal file As String) As String
        ' Dropping a trailing separator keeps the split below from producing an empty last
        ' segment, and makes ".\" paths join with a single separator.
        If directory.EndsWith(Path.DirectorySeparatorChar) Then directory = directory.Substring(0, directory.Length - 1)

        If Path.IsPathRooted(file) Then
            Return file
        ElseIf file.StartsWith("." & Path.DirectorySeparatorChar) Then
            file = file.Substring(1)
            Return directory & file
        Else
            Dim i As Integer
            Dim s As String = Path.GetPathRoot(directory)
            ' "C:\a\b\c" splits into {a, b, c} after the three root characters are skipped.
            Dim dirExploded As String() = directory.Substring(3).Split(Path.DirectorySeparatorChar)
            Dim fileExploded As String() = Path.GetDirectoryName(file).Split(Path.DirectorySeparatorChar)

            Dim dirIdx As Integer = 0
            ' Each leading ".." drops one trailing directory segment. For example, directory
            ' "C:\a\b\c" with file "..\..\d\f.txt" gives dirIdx 2, keeps "a", then appends "d" and
            ' the name, giving "C:\a\d\f.txt".
            Do While dirIdx < fileExploded.Length AndAlso fileExploded(dirIdx) = ".."
                dirIdx += 1
            Loop

            ' More ".." segments than directory levels would climb above the root, so the method
            ' throws.
            If dirIdx > dirExploded.Length Then
                Throw New Exception("Impossibile determinare il Percorso Assoluto!")
            End If

            For i = 0 To dirExploded.Length - dirIdx - 1
                s = s & dirExploded(i) & Path.DirectorySeparatorChar
            Next

            For i = dirIdx To fileExploded.Length - 1
                s = s & fileExploded(i) & Path.DirectorySeparatorChar
            Next

            Return s & Path.GetFileName(file)
        End If
    End Function

    Public Shared Function GetRelativePath(ByVal directory As String, ByVal file As String) As String
        If directory.EndsWith(Path.DirectorySeparatorChar) Then directory = directory.Substring(0, directory.Length - 1)

        ' The roots must match; otherwise the absolute file is returned unchanged, and GetFullPath
        ' hands it back as it is because it is rooted.
        If Path.GetPathRoot(directory) = Path.GetPathRoot(file) Then
            ' The match ignores case (CompareMethod.Text), so "C:\a" with "C:\A\b\f.txt" gives
            ' ".\b\f.txt".
            If InStr(file, directory & Path.DirectorySeparatorChar, CompareMethod.Text) > 0 Then
                Return "." & Path.DirectorySeparatorChar & file.Substring(directory.Length + 1)
            Else
                Dim i As Integer
                Dim s As String = String.Empty
                Dim dirExploded As String() = directory.Substring(3).Split(Path.DirectorySeparatorChar)
                Dim fileExploded As String() = Path.GetDirectoryName(file).Substring(3).Split(Path.DirectorySeparatorChar)

                ' A file directly in the root splits into one empty segment and needs one ".." per
                ' directory level: "C:\a\b" with "C:\f.txt" gives "..\..\f.txt".
                If fileExploded.Length = 1 AndAlso fileExploded(0) = String.Empty Then
                    For i = 0 To dirExploded.Length - 1
                        s = s & ".." & Path.DirectorySeparatorChar
                    Next

                    Return s & Path.GetFileName(file)
                End If

                Dim dirIdx As Integer = 0
                ' Skips the shared leading segments, then climbs out of the rest of directory and
                ' descends into the rest of file's path: "C:\a\b" with "C:\a\c\f.txt" share "a"
                ' and give "..\c\f.txt".
                Do While dirIdx < dirExploded.Length AndAlso dirIdx < fileExploded.Length AndAlso dirExploded(dirIdx) = fileExploded(dirIdx)
                    dirIdx += 1
                Loop

                For i = dirIdx To dirExploded.Length - 1
                    s = s & ".." & Path.DirectorySeparatorChar
                Next

                For i = dirIdx To fileExploded.Length - 1
                    s = s & fileExploded(i) & Path.DirectorySeparatorChar
                Next

                Return s & Path.GetFileName(file)
            End If
        Else
            Return file
        End If
    End Function

    ''' <summary>
    ''' With deleteFile True (the default), an existing file is deleted first, so s replaces its
    ''' content; with False, s is appended. A Nothing encoding means File.AppendText, which writes
    ''' UTF-8. Finally closes the writer even when writing fails.
    ''' </summary>
    Public Shared Sub WriteToFile(ByVal s As String, ByVal file As String, ByVal encoding As System.Text.Encoding, Optional ByVal deleteFile As Boolean = True)
        Dim sw As StreamWriter = Nothing
        If deleteFile AndAlso System.IO.File.Exists(file) Then System.IO.File.Delete(file)
        Try
            If encoding Is Nothing Then
                sw = System.IO.File.AppendText(file)
            Else
                sw = New StreamWriter(file, True, encoding)
            End If
            sw.Write(s)
            sw.Flush()
        Catch ex As Exception
            Throw ex
        Finally
            If sw IsNot Nothing Then sw.Close()
        End Try
    End Sub

    Public Shared Sub WriteToFile(ByVal s As String, ByVal file As String, Optional ByVal deleteFile As Boolean = True)
        WriteToFile(s, file, Nothing, deleteFile)
    End Sub

    Public Shared Function ReadFromFile(ByVal file As String) As String
        Return ReadFromFile(file, Nothing)
    End Function

    ''' <summary>
    ''' A missing file returns String.Empty, so callers cannot tell it apart from an empty file. A
    ''' Nothing encoding opens the file with File.OpenText, which reads UTF-8.
    ''' </summary>
    Public Shared Function ReadFromFile(ByVal file As String, ByVal encoding As Encoding) As String
        Dim sr As StreamReader = Nothing
        If Not System.IO.File.Exists(file) Then Return String.Empty
        Try
            If encoding Is Nothing Then
                sr = System.IO.File.OpenText(file)
            Else
                sr = New StreamReader(file, encoding)
            End If
            Return sr.ReadToEnd
        Catch ex As Exception
            Throw ex
        Finally
            If sr IsNot Nothing Then sr.Close()
        End Try
    End Function

    Public Shared Sub DeepCopy(ByVal source As String, ByVal target As String)
        Dim dirFrom As New DirectoryInfo(source)
        Dim dirTo As New DirectoryInfo(target)
        DeepCopy(dirFrom, dirTo)
    End Sub

    ''' <summary>
    ''' Subdirectories are copied depth-first before this level's files. FileInfo.CopyTo without
    ''' overwrite throws when a target file already exists, which stops the copy partway through.
    ''' </summary>
    Public Shared Sub DeepCopy(ByVal source As DirectoryInfo, ByVal target As DirectoryInfo)
        If Not target.Exists Then target.Create()

        Dim d As DirectoryInfo
        For Each d In source.GetDirectories()
            DeepCopy(d, target.CreateSubdirectory(d.Name))
        Next d

        Dim f As FileInfo
        For Each f In source.GetFiles()
            f.CopyTo(Path.Combine(target.FullName, f.Name))
        Next f
    End Sub

    ''' <summary>
    ''' Keeps the directory and extension and replaces the base name: "C:\a\f.txt" with "g" gives
    ''' "C:\a\g.txt", and a bare "f.txt" gives "g.txt".
    ''' </summary>
    Public Shared Function ChangeName(ByVal path As String, ByVal newName As String) As String
        Dim dir As String = System.IO.Path.GetDirectoryName(path)
        Dim ext As String = System.IO.Path.GetExtension(path)
        If dir.IsEmptyOrWhiteSpace Then
            Return newName & ext
        Else
            ' A root directory such as "C:\" already ends in a separator, so no second one is
            ' added.
            If dir.EndsWith(System.IO.Path.DirectorySeparatorChar) Then Return dir & newName & ext
            Return dir & System.IO.Path.DirectorySeparatorChar & newName & ext
        End If
    End Function

End Class
End Namespace
