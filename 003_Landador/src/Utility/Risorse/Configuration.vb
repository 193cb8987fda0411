Option Explicit On
Option Strict On

Imports System.IO
Imports System.Data

Namespace Utility.Risorse
    Public Class Configuration
        Private mConstants As New ConstDS
        Private mConstantsLoc As New ConstLocDS

        Sub New()
        End Sub

        Sub Load()
            ' Carica le constanti
            Dim sr As New StringReader(Res.Constant)
            ' Cleared before ReadXml so a second Load does not add to the rows of the first.
            mConstants.Clear()
            mConstants.ReadXml(sr)

            sr.Close()
        End Sub

        ReadOnly Property Constants() As ConstDS
            Get
                Return mConstants
            End Get
        End Property

        ReadOnly Property ConstantsLoc() As ConstLocDS
            Get
                Return mConstantsLoc
            End Get
        End Property

        ReadOnly Property DateTimeFormats() As ConstDS.DateTimeFormatsDataTable
            Get
                Return mConstants.DateTimeFormats
            End Get
        End Property


        ''' <summary>
        ''' Rappresenta la ricerca di un elemento nella datatable dcostanti
        '''  tramite ID passato in argomento 
        ''' </summary>
        ''' <param name="ID">Indice della costante</param>
        ''' <returns>Nome della costante o 
        ''' stringa vuota se non trova nulla</returns>
        Public Shared Function GetNomeFromID(ByVal dt As DataTable, _
                                             ByVal ID As Integer) As String

            ' Columns are used by position: column 0 holds the ID and column 1 the name. If the
            ' first column is "ID", ID 5 gives the filter "ID=5". Only the first matching row is
            ' used.
            Dim r() As DataRow = dt.Select(dt.Columns(0).ColumnName & "=" & ID)
            If r.Length = 0 Then Return String.Empty
            Return r(0)(1).ToString

        End Function

        ''' <summary>
        ''' Rappresenta la ricerca di un elemento nella datatable dcostanti
        '''  tramite nome passato in argomento 
        ''' </summary>
        ''' <param name="name">Nome della costante</param>
        ''' <returns>Indice della costante o 
        ''' -1 se non trova nulla</returns>
        Public Shared Function GetIDFromNome(ByVal dt As DataTable, _
                                             ByVal name As String) As Integer

            ' Single quotes are doubled for the Select filter syntax, so "l'anno" becomes
            ' 'l''anno'. Matching follows dt.CaseSensitive.
            Dim r() As DataRow = dt.Select(dt.Columns(1).ColumnName & "='" & Replace(name, "'", "''") & "'")
            If r.Length = 0 Then Return -1
            Return CInt(r(0)(0))

        End Function

    End Class

End Namespace
