Imports System.Windows.Forms

' The one FunzioniTabelle routine that opens a list window (through ModuloInizio), kept apart so the readers build on their own
Partial Public Module FunzioniTabelle

    ''' <summary>
    ''' Opens the open-ticket list of the tickets just created (by the ticket wizard), one list for
    ''' all of them, with the 350 or the 351 ticket window as the database version asks. Each item
    ''' gives SIDOrganizzazione, AnnoRiferimento and NumeroChiamata.
    ''' </summary>
    Public Sub ElencaChiamateAperte350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDataBase As Version,
                                       ByVal ListaChiamate As IEnumerable, ByRef ProgressBarCaricamentoDati As ProgressBar, ByRef PuntatoreStruttura As LanleRix.Struttura.Asset)
        Dim Where(2) As String
        Dim Viste() As String = {"StoricoChiamate", "VWElencoChiamateNonAssegnateEAssegnateAMe", "VWElencoChiamateAssegnateAMe"}
        For Each Chiamata As Object In ListaChiamate
            For v As Integer = 0 To 2
                Where(v) &= If(Where(v) = "", " where ", " or ") & "(" & Viste(v) & ".SIDOrganizzazione = '" & CType(Chiamata.SIDOrganizzazione, Guid).ToString & "' and " &
                            Viste(v) & ".AnnoRiferimento = " & CInt(Chiamata.AnnoRiferimento) & " and " & Viste(v) & ".NumeroChiamata = " & CInt(Chiamata.NumeroChiamata) & ")"
            Next
        Next
        If Where(0) = "" Then Return
        Dim Join(2) As String
        For v As Integer = 0 To 2
            Join(v) = " inner join Organizzazioni on " & Viste(v) & ".SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        Next
        If ModuloInizio.BandaVersioneDataBase(VersioneDataBase) = 350 Then
            ModuloInizio.MostraQueryChiamate350(NomeServer, NomeDataBase, VersioneDataBase, False, " from " & Viste(0), Join(0), Where(0), " from " & Viste(1), Join(1), Where(1), " from " & Viste(2), Join(2), Where(2), My.Resources.Resources.Tickets, PuntatoreStruttura, ProgressBarCaricamentoDati)
        Else
            ModuloInizio.MostraQueryChiamate351(NomeServer, NomeDataBase, VersioneDataBase, False, " from " & Viste(0), Join(0), Where(0), " from " & Viste(1), Join(1), Where(1), " from " & Viste(2), Join(2), Where(2), My.Resources.Resources.Tickets, PuntatoreStruttura, ProgressBarCaricamentoDati)
        End If
    End Sub

End Module
