' Orders Variabile items by one property picked from TipoComparazione, in ascending or descending
' order. OrdinaPer sets the key and direction, and Compare reads them to turn the chosen field's
' CompareTo result into the final sign. The key and direction persist between calls. The shared
' Default instance therefore carries one sort state for every caller that uses it.
Namespace Driver
    ''' <summary>
    ''' This is a comparer that we can use when sorting Variabile items.
    ''' </summary>
    Public Class ComparaVariabile
        Implements IComparer(Of Variabile)

        Enum TipoComparazione
            Nome = 0
            TipoDati = 1
            Sottoscritta = 2
            Attiva = 3
            LastReadTime = 4
            DeviceName = 5
            Status = 6
            Description = 7
        End Enum

        ''' <summary>
        ''' A new comparer sorts by Nome, ascending.
        ''' </summary>
        Private mAscendente As Boolean = True
        Private mTipoOrdinamento As TipoComparazione = TipoComparazione.Nome

        Public Shared ReadOnly [Default] As New ComparaVariabile

        ''' <summary>
        ''' Calling again with the key already in use flips the direction, so repeated clicks on one
        ''' column toggle the order. Switching to a different key keeps the current direction: for
        ''' example, after a descending Nome sort, OrdinaPer(Status) stays descending.
        ''' </summary>
        Public Sub OrdinaPer(ByVal TipoOrd As TipoComparazione)
            If mTipoOrdinamento = TipoOrd Then
                mAscendente = Not mAscendente
            Else
                mTipoOrdinamento = TipoOrd
            End If
        End Sub

        Public Function Compare(ByVal first As Variabile, ByVal second As Variabile) As Integer Implements IComparer(Of Variabile).Compare
            ' Any key value that no Case handles leaves sign at 0, so the two items compare as
            ' equal.
            Dim sign As Integer
            Select Case mTipoOrdinamento

                Case TipoComparazione.Nome
                    sign = first.Name.CompareTo(second.Name)
                Case TipoComparazione.Description
                    sign = first.Description.CompareTo(second.Description)
                Case TipoComparazione.TipoDati
                    sign = first.TipoDati.CompareTo(second.TipoDati)
                Case TipoComparazione.Status
                    sign = first.Status.CompareTo(second.Status)
                Case TipoComparazione.Sottoscritta
                    sign = first.Subscribed.CompareTo(second.Subscribed)
                Case TipoComparazione.Attiva
                    sign = first.Attivo.CompareTo(second.Attivo)
                Case TipoComparazione.LastReadTime
                    sign = first.LastReadTime.CompareTo(second.LastReadTime)
                Case TipoComparazione.DeviceName
                    ' A variable with no device sorts before one with a device; two without a device
                    ' compare as equal.
                    If first.Dispositivo IsNot Nothing AndAlso second.Dispositivo IsNot Nothing Then
                        sign = first.Dispositivo.Name.CompareTo(second.Dispositivo.Name)
                    ElseIf first.Dispositivo IsNot Nothing Then
                        sign = 1
                    ElseIf second.Dispositivo IsNot Nothing Then
                        sign = -1
                    End If
            End Select
            'Costruzione risultato
            If mAscendente Then
                Compare = sign
            Else
                Compare = -sign
            End If
        End Function


    End Class
End Namespace
