' Builds the pieces of a search query for one kind of element: workstations, tickets or enterprise
' services. Each method writes shared form fields for the FROM clause, the join with
' Organizzazioni and the WHERE clause. The WHERE text grows one condition per filled-in filter
' field, and the matching combo box's selected item is placed between conditions. The finished
' conditions are then ANDed with an optional scope string. Only the ticket method fills the first-
' and second-level fallback strings, pointing the same conditions at two views. The filter fields
' and scope strings must be set before a method is called.
Partial Public Class FormRicercaElementi350
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets FROM and JOIN on every call. WHERE is written only when at least one workstation filter
    ''' is non-empty, so with no filters it keeps whatever an earlier call left there.
    ''' </summary>
    Private Sub CompilaStringheQueryPostazione()
        Dim StringaWhereCondiziniSQL As String

        ' Starts empty so the first condition appended gets no leading connector. Each later block
        ' tests this string to decide whether to put its combo box's selected item in front.
        StringaWhereCondiziniSQL = ""
        StringaFromSQL_internal = " from Postazioni"
        ' Workstations have no fallback query, so the fallback FROM and JOIN pieces are blanked
        ' rather than left over from an earlier ticket search.
        StringaFromSQLFallBackPrimoLivello_internal = ""
        StringaFromSQLFallBackSecondoLivello_internal = ""
        ' The inner join on SIDOrganizzazione means a workstation is returned only when a matching
        ' Organizzazioni row exists.
        StringaJoinSQL_internal = " inner join Organizzazioni"
        StringaJoinSQL_internal += "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        StringaJoinSQLFallBackPrimoLivello_internal = ""
        StringaJoinSQLFallBackSecondoLivello_internal = ""

        ' Guard covering every filter the blocks below can use; without it the result would be "
        ' where " followed by nothing. These tests compare with "" exactly, so a value made only
        ' of spaces still counts as a filter.
        If DescrizionePostazione_internal <> "" Or _
           UtenteDominioAssociato_internal <> "" Or _
            Telefono_internal <> "" Or _
            Telefono2_internal <> "" Or _
           TelefonoMobile_internal <> "" Or _
           TelefonoFax_internal <> "" Or _
           TelefonoAbitazione_internal <> "" Or _
            TelefonoAbitazione2_internal <> "" Or _
           eMail_internal <> "" Or _
           Dipartimento_internal <> "" Or _
           NotePostazione_internal <> "" Then

            If DescrizionePostazione_internal <> "" Then
                ' The description is tested first, so it is the only condition that never takes a
                ' connector. Its value, as returned by FormattaStringaPerQuerySQL, is wrapped in %
                ' on both sides for a contains match.
                StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & " DescrizionePostazione like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(DescrizionePostazione_internal) & "%'"
            End If
            If UtenteDominioAssociato_internal <> "" Then
                ' Pattern repeated for every later field. If the condition string already holds
                ' text, the selected item of this field's own combo box is inserted verbatim
                ' before the new condition; otherwise the condition starts the string with no
                ' connector.
                If StringaWhereCondiziniSQL <> "" Then
                    ' An exact comparison with the security identifier that SQL Server's suser_sid
                    ' returns for the given login name, not a like pattern.
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & ComboBoxTipoRicercaUtenteDominioAssociato.SelectedItem & " SIDUtenteDominioAssociato = suser_sid('" & LogiXSP_internal.FormattaStringaPerQuerySQL(UtenteDominioAssociato_internal) & "')"
                Else
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & " SIDUtenteDominioAssociato = suser_sid('" & LogiXSP_internal.FormattaStringaPerQuerySQL(UtenteDominioAssociato_internal) & "')"
                End If
            End If
            If Telefono_internal <> "" Then
                If StringaWhereCondiziniSQL <> "" Then
                    ' Example: description "PC" and phone "55" with combo item C give "
                    ' DescrizionePostazione like '%PC%'", then C, then " Telefono like '%55%'", if
                    ' the formatting call returns both values unchanged.
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & ComboBoxTipoRicercaTelefono.SelectedItem & " Telefono like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(Telefono_internal) & "%'"
                Else
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & " Telefono like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(Telefono_internal) & "%'"
                End If
            End If
            If Telefono2_internal <> "" Then
                If StringaWhereCondiziniSQL <> "" Then
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & ComboBoxTipoRicercaTelefono2.SelectedItem & " Telefono2 like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(Telefono2_internal) & "%'"
                Else
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & " Telefono2 like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(Telefono2_internal) & "%'"
                End If
            End If
            If TelefonoMobile_internal <> "" Then
                If StringaWhereCondiziniSQL <> "" Then
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & ComboBoxTipoRicercaTelefonoMobile.SelectedItem & " TelefonoMobile like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(TelefonoMobile_internal) & "%'"
                Else
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & " TelefonoMobile like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(TelefonoMobile_internal) & "%'"
                End If
            End If
            If TelefonoFax_internal <> "" Then
                If StringaWhereCondiziniSQL <> "" Then
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & ComboBoxTipoRicercaTelefonoFax.SelectedItem & " TelefonoFax like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(TelefonoFax_internal) & "%'"
                Else
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & " TelefonoFax like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(TelefonoFax_internal) & "%'"
                End If
            End If
            If TelefonoAbitazione_internal <> "" Then
                If StringaWhereCondiziniSQL <> "" Then
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & ComboBoxTipoRicercaTelefonoAbitazione.SelectedItem & " TelefonoAbitazione like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(TelefonoAbitazione_internal) & "%'"
                Else
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & " TelefonoAbitazione like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(TelefonoAbitazione_internal) & "%'"
                End If
            End If
            If TelefonoAbitazione2_internal <> "" Then
                If StringaWhereCondiziniSQL <> "" Then
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & ComboBoxTipoRicercaTelefonoAbitazione2.SelectedItem & " TelefonoAbitazione2 like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(TelefonoAbitazione2_internal) & "%'"
                Else
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & " TelefonoAbitazione2 like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(TelefonoAbitazione2_internal) & "%'"
                End If
            End If
            If eMail_internal <> "" Then
                If StringaWhereCondiziniSQL <> "" Then
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & ComboBoxTipoRicercaEMail.SelectedItem & " EMail like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(eMail_internal) & "%'"
                Else
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & " EMail like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(eMail_internal) & "%'"
                End If
            End If
            If Dipartimento_internal <> "" Then
                If StringaWhereCondiziniSQL <> "" Then
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & ComboBoxTipoRicercaDipartimento.SelectedItem & " Dipartimento like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(Dipartimento_internal) & "%'"
                Else
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & " Dipartimento like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(Dipartimento_internal) & "%'"
                End If
            End If
            If NotePostazione_internal <> "" Then
                If StringaWhereCondiziniSQL <> "" Then
                    ' Last optional field. No parentheses are put around single conditions, so how
                    ' mixed connectors group is left to SQL's own operator precedence across the
                    ' whole chain.
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & ComboBoxTipoRicercaNotePostazione.SelectedItem & " NotePostazione like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(NotePostazione_internal) & "%'"
                Else
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & " NotePostazione like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(NotePostazione_internal) & "%'"
                End If
            End If

            ' The user's conditions are bracketed before the scope is ANDed on, so a connector
            ' inside them cannot reach past the scope. With conditions X and scope S the result is
            ' " where (X) and (S)".
            If StringaSQLAmbitoPostazione.Trim <> "" Then
                StringaWhereSQL_internal = " where (" & StringaWhereCondiziniSQL & ") and (" & StringaSQLAmbitoPostazione.Trim & ")"
            Else
                ' Without a scope the conditions are used bare, giving " where X".
                StringaWhereSQL_internal = " where " & StringaWhereCondiziniSQL
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds three parallel WHERE clauses: one on StoricoChiamate and one for each fallback view.
    ''' Each condition is qualified with its own source name so the same filters fit whichever
    ''' source is queried.
    ''' </summary>
    Private Sub CompilaStringheQueryTicket()
        ' The three strings grow in step. The connector choice looks only at the main string,
        ' which is enough because all three receive a condition in exactly the same blocks.
        Dim StringaWhereCondiziniSQL As String = ""
        Dim StringaWhereCondiziniSQLFallbackPrimoLivello As String = ""
        Dim StringaWhereCondiziniSQLFallbackSecondoLivello As String = ""

        StringaFromSQL_internal = " from StoricoChiamate"
        ' The two fallback views are referred to by the same column names as StoricoChiamate:
        ' NumeroChiamata, AnnoRiferimento, TitoloProblema, NoteProblema and SIDOrganizzazione.
        StringaFromSQLFallBackPrimoLivello_internal = " from VWListOfTicketsAssignedToMyGroups"
        StringaFromSQLFallBackSecondoLivello_internal = " from VWListOfTicketsAssignedToMe"
        StringaJoinSQL_internal = " inner join Organizzazioni"
        StringaJoinSQL_internal += "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        ' Each fallback needs its own join text because the ON clause must name its own view.
        StringaJoinSQLFallBackPrimoLivello_internal = " inner join Organizzazioni"
        StringaJoinSQLFallBackPrimoLivello_internal += "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        StringaJoinSQLFallBackSecondoLivello_internal = " inner join Organizzazioni"
        StringaJoinSQLFallBackSecondoLivello_internal += "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        ' The numeric filters use 0 to mean "not set", so a ticket number or year of 0 cannot be
        ' searched for.
        If NumeroChiamata_internal <> 0 Or _
                AnnoRiferimento_internal <> 0 Or _
                TitoloProblema_internal <> "" Or _
                NoteProblema_internal <> "" Then

            If NumeroChiamata_internal <> 0 Then
                ' The ticket number is tested first, so it never takes a connector. It is an
                ' integer written into the text with ToString and compared by equality, with no
                ' quotes or pattern.
                StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & " StoricoChiamate.NumeroChiamata = " & NumeroChiamata_internal.ToString & ""
                StringaWhereCondiziniSQLFallbackPrimoLivello = StringaWhereCondiziniSQLFallbackPrimoLivello & " VWListOfTicketsAssignedToMyGroups.NumeroChiamata = " & NumeroChiamata_internal.ToString & ""
                StringaWhereCondiziniSQLFallbackSecondoLivello = StringaWhereCondiziniSQLFallbackSecondoLivello & " VWListOfTicketsAssignedToMe.NumeroChiamata = " & NumeroChiamata_internal.ToString & ""
            End If

            ' Example: number 7 and year value Y with combo item C make the main string "
            ' StoricoChiamate.NumeroChiamata = 7", then C, then " AnnoRiferimento = Y". Each view
            ' string gets the same text with its own prefix.
            If AnnoRiferimento_internal <> 0 Then
                If StringaWhereCondiziniSQL <> "" Then
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & ComboBoxTipoRicercaAnnoRiferimento.SelectedItem & " AnnoRiferimento = " & AnnoRiferimento_internal.ToString & ""
                    StringaWhereCondiziniSQLFallbackPrimoLivello = StringaWhereCondiziniSQLFallbackPrimoLivello & ComboBoxTipoRicercaAnnoRiferimento.SelectedItem & " VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = " & AnnoRiferimento_internal.ToString & ""
                    StringaWhereCondiziniSQLFallbackSecondoLivello = StringaWhereCondiziniSQLFallbackSecondoLivello & ComboBoxTipoRicercaAnnoRiferimento.SelectedItem & " VWListOfTicketsAssignedToMe.AnnoRiferimento = " & AnnoRiferimento_internal.ToString & ""
                Else
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & " StoricoChiamate.AnnoRiferimento = " & AnnoRiferimento_internal.ToString & ""
                    StringaWhereCondiziniSQLFallbackPrimoLivello = StringaWhereCondiziniSQLFallbackPrimoLivello & " VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = " & AnnoRiferimento_internal.ToString & ""
                    StringaWhereCondiziniSQLFallbackSecondoLivello = StringaWhereCondiziniSQLFallbackSecondoLivello & " VWListOfTicketsAssignedToMe.AnnoRiferimento = " & AnnoRiferimento_internal.ToString & ""
                End If
            End If

            ' Text filters follow the workstation pattern: a contains match with % on both sides
            ' and a connector from this field's own combo box. The three strings are identical
            ' apart from the table or view prefix.
            If TitoloProblema_internal <> "" Then
                If StringaWhereCondiziniSQL <> "" Then
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & ComboBoxTipoRicercaTitoloProblema.SelectedItem & " StoricoChiamate.TitoloProblema like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(TitoloProblema_internal) & "%'"
                    StringaWhereCondiziniSQLFallbackPrimoLivello = StringaWhereCondiziniSQLFallbackPrimoLivello & ComboBoxTipoRicercaTitoloProblema.SelectedItem & " VWListOfTicketsAssignedToMyGroups.TitoloProblema like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(TitoloProblema_internal) & "%'"
                    StringaWhereCondiziniSQLFallbackSecondoLivello = StringaWhereCondiziniSQLFallbackSecondoLivello & ComboBoxTipoRicercaTitoloProblema.SelectedItem & " VWListOfTicketsAssignedToMe.TitoloProblema like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(TitoloProblema_internal) & "%'"
                Else
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & " StoricoChiamate.TitoloProblema like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(TitoloProblema_internal) & "%'"
                    StringaWhereCondiziniSQLFallbackPrimoLivello = StringaWhereCondiziniSQLFallbackPrimoLivello & " VWListOfTicketsAssignedToMyGroups.TitoloProblema like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(TitoloProblema_internal) & "%'"
                    StringaWhereCondiziniSQLFallbackSecondoLivello = StringaWhereCondiziniSQLFallbackSecondoLivello & " VWListOfTicketsAssignedToMe.TitoloProblema like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(TitoloProblema_internal) & "%'"
                End If
            End If
            ' Last ticket filter; after it the three condition strings are complete and hold the
            ' same conditions in the same order.
            If NoteProblema_internal <> "" Then
                If StringaWhereCondiziniSQL <> "" Then
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & ComboBoxTipoRicercaNoteProblema.SelectedItem & " StoricoChiamate.NoteProblema like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(NoteProblema_internal) & "%'"
                    StringaWhereCondiziniSQLFallbackPrimoLivello = StringaWhereCondiziniSQLFallbackPrimoLivello & ComboBoxTipoRicercaNoteProblema.SelectedItem & " VWListOfTicketsAssignedToMyGroups.NoteProblema like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(NoteProblema_internal) & "%'"
                    StringaWhereCondiziniSQLFallbackSecondoLivello = StringaWhereCondiziniSQLFallbackSecondoLivello & ComboBoxTipoRicercaNoteProblema.SelectedItem & " VWListOfTicketsAssignedToMe.NoteProblema like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(NoteProblema_internal) & "%'"
                Else
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & " StoricoChiamate.NoteProblema like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(NoteProblema_internal) & "%'"
                    StringaWhereCondiziniSQLFallbackPrimoLivello = StringaWhereCondiziniSQLFallbackPrimoLivello & " VWListOfTicketsAssignedToMyGroups.NoteProblema like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(NoteProblema_internal) & "%'"
                    StringaWhereCondiziniSQLFallbackSecondoLivello = StringaWhereCondiziniSQLFallbackSecondoLivello & " VWListOfTicketsAssignedToMe.NoteProblema like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(NoteProblema_internal) & "%'"
                End If
            End If

            ' The branch is chosen by the main scope string alone. When it is set, each fallback
            ' clause is ANDed with its own scope string,
            ' StringaSQLAmbitoTicketFallbackPrimoLivello or
            ' StringaSQLAmbitoTicketFallbackSecondoLivello.
            If StringaSQLAmbitoTicket.Trim <> "" Then
                StringaWhereSQL_internal = " where (" & StringaWhereCondiziniSQL & ") and (" & StringaSQLAmbitoTicket.Trim & ")"
                StringaWhereSQLFallBackPrimoLivello_internal = " where (" & StringaWhereCondiziniSQLFallbackPrimoLivello & ") and (" & StringaSQLAmbitoTicketFallbackPrimoLivello.Trim & ")"
                StringaWhereSQLFallBackSecondoLivello_internal = " where (" & StringaWhereCondiziniSQLFallbackSecondoLivello & ") and (" & StringaSQLAmbitoTicketFallbackSecondoLivello.Trim & ")"
            Else
                ' With no main scope, all three clauses use their bare condition strings.
                StringaWhereSQL_internal = " where " & StringaWhereCondiziniSQL
                StringaWhereSQLFallBackPrimoLivello_internal = " where " & StringaWhereCondiziniSQLFallbackPrimoLivello
                StringaWhereSQLFallBackSecondoLivello_internal = " where " & StringaWhereCondiziniSQLFallbackSecondoLivello
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills only the main FROM, JOIN and WHERE pieces for an enterprise service search, using the
    ''' description and note filters. WHERE is written only when one of them is set.
    ''' </summary>
    Private Sub CompilaStringheQueryServizioEnterprise()
        Dim StringaWhereCondiziniSQL As String

        StringaWhereCondiziniSQL = ""
        ' The main source is the table linking service groups to enterprise services; service
        ' groups and organizations are reached through the joins below.
        StringaFromSQL_internal = " from SEGruppiDiServiziServiziEnterprise"
        StringaFromSQLFallBackPrimoLivello_internal = ""
        StringaFromSQLFallBackSecondoLivello_internal = ""
        StringaJoinSQL_internal = " inner join Organizzazioni"
        StringaJoinSQL_internal += "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        ' The second join matches on both organization SID and group SID, so each link row is
        ' paired with its group inside the same organization. A row whose group is not found drops
        ' out of the results.
        StringaJoinSQL_internal += " inner join SEGruppiDiServizi"
        StringaJoinSQL_internal += "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
        StringaJoinSQL_internal += "   and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi"
        StringaJoinSQLFallBackPrimoLivello_internal = ""
        StringaJoinSQLFallBackSecondoLivello_internal = ""

        ' Unlike the other two methods, emptiness is tested after Trim, so input made only of
        ' spaces counts as no filter. The untrimmed value is still what goes into the pattern.
        If DescrizioneServizioEnterprise_internal.Trim <> "" Or _
           NoteServizioEnterprise_internal.Trim <> "" Then

            If DescrizioneServizioEnterprise_internal.Trim <> "" Then
                ' The description is tested first and so is the only condition without a
                ' connector.
                StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & " DescrizioneServizioEnterprise like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(DescrizioneServizioEnterprise_internal) & "%'"
            End If
            If NoteServizioEnterprise_internal.Trim <> "" Then
                If StringaWhereCondiziniSQL <> "" Then
                    ' The note filter is matched against the column Note. It takes the combo box
                    ' connector only when a description condition is already present.
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & ComboBoxTipoRicercaNoteServizioEnterprise.SelectedItem & " Note like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(NoteServizioEnterprise_internal) & "%'"
                Else
                    StringaWhereCondiziniSQL = StringaWhereCondiziniSQL & " Note like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(NoteServizioEnterprise_internal) & "%'"
                End If
            End If

            ' Same scope wrapping as the other methods: " where (X) and (S)" when a scope is set,
            ' otherwise " where X".
            If StringaSQLAmbitoServizioEnterprise.Trim <> "" Then
                StringaWhereSQL_internal = " where (" & StringaWhereCondiziniSQL & ") and (" & StringaSQLAmbitoServizioEnterprise.Trim & ")"
            Else
                StringaWhereSQL_internal = " where " & StringaWhereCondiziniSQL
            End If
        End If
    End Sub

End Class
