' Builds the pieces of a SQL select for three kinds of search and stores them in form fields
' instead of returning them: a From clause, an inner join to Organizzazioni, and a Where clause.
' Each CompilaStringheQuery method first overwrites the From and Join fields for its source. Then,
' only if at least one search field holds a value, it assembles conditions from the *_internal
' criteria fields and writes StringaWhereSQL_internal. Conditions after the first are joined by
' the text of the matching ComboBoxTipoRicerca selection, and a non-empty StringaSQLAmbito scope
' string is appended as a second parenthesised group. Only the ticket method fills the fallback
' From, Join and Where sets, which target two views; the other methods blank the fallback From and
' Join fields, so whichever method ran last decides what these shared fields hold.
Partial Public Class FormRicercaElementi351
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' From and Join are always reset here, but StringaWhereSQL_internal is written only when some
    ''' criterion is set, so with all criteria empty it keeps whatever an earlier call left in it,
    ''' and the fallback Where fields are not touched at all.
    ''' </summary>
    Private Sub CompilaStringheQueryPostazione()

        ' Accumulates the conditions without the where keyword; while it is still empty, the next
        ' condition is treated as the first one and gets no connector.
        Dim StringaSQLPostazione As String = ""

        Me.StringaFromSQL_internal = " from Postazioni"
        ' Blanking the fallback From and Join fields keeps the view names set by
        ' CompilaStringheQueryTicket from carrying over into a workstation search.
        Me.StringaFromSQLFallBackPrimoLivello_internal = ""
        Me.StringaFromSQLFallBackSecondoLivello_internal = ""
        ' The join text starts with a space, so the From and Join fields can be concatenated
        ' directly; rows are kept only where the workstation's SIDOrganizzazione matches an
        ' organisation.
        Me.StringaJoinSQL_internal = " inner join Organizzazioni"
        Me.StringaJoinSQL_internal += "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        Me.StringaJoinSQLFallBackPrimoLivello_internal = ""
        Me.StringaJoinSQLFallBackSecondoLivello_internal = ""

        ' These comparisons are untrimmed, so a field holding only spaces counts as set and
        ' produces a condition of its own.
        If Me.DescrizionePostazione_internal <> "" Or _
            Me.UtenteDominioAssociato_internal <> "" Or _
            Me.Telefono_internal <> "" Or _
            Me.Telefono2_internal <> "" Or _
            Me.TelefonoMobile_internal <> "" Or _
            Me.TelefonoFax_internal <> "" Or _
            Me.TelefonoAbitazione_internal <> "" Or _
            Me.TelefonoAbitazione2_internal <> "" Or _
            Me.eMail_internal <> "" Or _
            Me.Dipartimento_internal <> "" Or _
            Me.NotePostazione_internal <> "" Then
            'la ricerca  stata inizializzata

            'Costruisco la stringa condizionale
            If Me.DescrizionePostazione_internal <> "" Then
                ' DescrizionePostazione is tested first, so it never needs a connector and has no
                ' ComboBoxTipoRicerca; each text value is passed through
                ' LogiXSP_internal.FormattaStringaPerQuerySQL and wrapped in % wildcards for a
                ' substring match.
                StringaSQLPostazione &= " DescrizionePostazione like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.DescrizionePostazione_internal) & "%'"
            End If
            If Me.UtenteDominioAssociato_internal <> "" Then
                If StringaSQLPostazione <> "" Then
                    ' The domain user is matched by equality on a SID: suser_sid converts the
                    ' entered login name on the server, so no partial match is possible here,
                    ' unlike the LIKE conditions.
                    StringaSQLPostazione &= Me.ComboBoxTipoRicercaUtenteDominioAssociato.SelectedItem & " SIDUtenteDominioAssociato = suser_sid('" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.UtenteDominioAssociato_internal) & "')"
                Else
                    StringaSQLPostazione &= " SIDUtenteDominioAssociato = suser_sid('" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.UtenteDominioAssociato_internal) & "')"
                End If
            End If
            If Me.Telefono_internal <> "" Then
                If StringaSQLPostazione <> "" Then
                    ' The selected item's text goes straight between the previous condition and
                    ' this one, so it acts as the logical operator; e.g. with description PC,
                    ' phone 123 and combo text ' or ', and assuming the formatter leaves both
                    ' values unchanged, the string becomes ' DescrizionePostazione like '%PC%' or
                    ' Telefono like '%123%''.
                    StringaSQLPostazione &= Me.ComboBoxTipoRicercaTelefono.SelectedItem & " Telefono like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.Telefono_internal) & "%'"
                Else
                    ' Nothing has been collected yet, so the condition is appended without a
                    ' connector even if the user picked one in the combo.
                    StringaSQLPostazione &= " Telefono like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.Telefono_internal) & "%'"
                End If
            End If
            If Me.Telefono2_internal <> "" Then
                If StringaSQLPostazione <> "" Then
                    ' Each later field repeats the same two-branch pattern; the order of these
                    ' blocks fixes the order of the conditions, and since no parentheses are added
                    ' between them, mixed connectors are grouped by SQL precedence, with and
                    ' binding before or.
                    StringaSQLPostazione &= Me.ComboBoxTipoRicercaTelefono2.SelectedItem & " Telefono2 like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.Telefono2_internal) & "%'"
                Else
                    StringaSQLPostazione &= " Telefono2 like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.Telefono2_internal) & "%'"
                End If
            End If
            If Me.TelefonoMobile_internal <> "" Then
                If StringaSQLPostazione <> "" Then
                    StringaSQLPostazione &= Me.ComboBoxTipoRicercaTelefonoMobile.SelectedItem & " TelefonoMobile like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.TelefonoMobile_internal) & "%'"
                Else
                    StringaSQLPostazione &= " TelefonoMobile like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.TelefonoMobile_internal) & "%'"
                End If
            End If
            If Me.TelefonoFax_internal <> "" Then
                If StringaSQLPostazione <> "" Then
                    StringaSQLPostazione &= Me.ComboBoxTipoRicercaTelefonoFax.SelectedItem & " TelefonoFax like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.TelefonoFax_internal) & "%'"
                Else
                    StringaSQLPostazione &= " TelefonoFax like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.TelefonoFax_internal) & "%'"
                End If
            End If
            If Me.TelefonoAbitazione_internal <> "" Then
                If StringaSQLPostazione <> "" Then
                    StringaSQLPostazione &= Me.ComboBoxTipoRicercaTelefonoAbitazione.SelectedItem & " TelefonoAbitazione like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.TelefonoAbitazione_internal) & "%'"
                Else
                    StringaSQLPostazione &= " TelefonoAbitazione like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.TelefonoAbitazione_internal) & "%'"
                End If
            End If
            If Me.TelefonoAbitazione2_internal <> "" Then
                If StringaSQLPostazione <> "" Then
                    StringaSQLPostazione &= Me.ComboBoxTipoRicercaTelefonoAbitazione2.SelectedItem & " TelefonoAbitazione2 like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.TelefonoAbitazione2_internal) & "%'"
                Else
                    StringaSQLPostazione &= " TelefonoAbitazione2 like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.TelefonoAbitazione2_internal) & "%'"
                End If
            End If
            If Me.eMail_internal <> "" Then
                If StringaSQLPostazione <> "" Then
                    ' The eMail_internal criterion is matched against the EMail column.
                    StringaSQLPostazione &= Me.ComboBoxTipoRicercaEMail.SelectedItem & " EMail like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.eMail_internal) & "%'"
                Else
                    StringaSQLPostazione &= " EMail like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.eMail_internal) & "%'"
                End If
            End If
            If Me.Dipartimento_internal <> "" Then
                If StringaSQLPostazione <> "" Then
                    StringaSQLPostazione &= Me.ComboBoxTipoRicercaDipartimento.SelectedItem & " Dipartimento like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.Dipartimento_internal) & "%'"
                Else
                    StringaSQLPostazione &= " Dipartimento like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.Dipartimento_internal) & "%'"
                End If
            End If
            If Me.NotePostazione_internal <> "" Then
                If StringaSQLPostazione <> "" Then
                    ' NotePostazione is the last criterion; after it the string holds at least one
                    ' condition, because the outer If guarantees that one of the eleven fields is
                    ' non-empty.
                    StringaSQLPostazione &= Me.ComboBoxTipoRicercaNotePostazione.SelectedItem & " NotePostazione like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.NotePostazione_internal) & "%'"
                Else
                    StringaSQLPostazione &= " NotePostazione like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.NotePostazione_internal) & "%'"
                End If
            End If

            'Aggiungo le stringhe di filtraggio
            If Me.StringaSQLAmbitoPostazione.Trim <> "" Then
                ' The parentheses keep or connectors inside the user's conditions from binding
                ' with the scope: conditions A or B with scope S give ' where ( A or B) and (S)',
                ' not A or (B and S).
                Me.StringaWhereSQL_internal = " where (" & StringaSQLPostazione & ")" & " and (" & StringaSQLAmbitoPostazione.Trim & ")"
            Else
                ' Without a scope the conditions follow where directly.
                Me.StringaWhereSQL_internal = " where " & StringaSQLPostazione
            End If

        End If

    End Sub

    ''' <summary>
    ''' Prepares the ticket search against StoricoChiamate and, in parallel, two fallback searches
    ''' against views; the three condition strings are built in step from the same criteria and
    ''' differ mainly in the table or view name that qualifies the columns.
    ''' </summary>
    Private Sub CompilaStringheQueryTicket()

        Dim StringaSQLTicket As String = ""
        Dim StringaSQLTicketFallbackPrimoLivello As String = ""
        Dim StringaSQLTicketFallbackSecondoLivello As String = ""

        Me.StringaFromSQL_internal = " from StoricoChiamate"
        ' The fallback From and Join fields are filled even when no criterion is set, but the
        ' three Where fields are written only inside the If below.
        Me.StringaFromSQLFallBackPrimoLivello_internal = " from VWListOfTicketsAssignedToMyGroups"
        Me.StringaFromSQLFallBackSecondoLivello_internal = " from VWListOfTicketsAssignedToMe"
        Me.StringaJoinSQL_internal = " inner join Organizzazioni"
        Me.StringaJoinSQL_internal += "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        Me.StringaJoinSQLFallBackPrimoLivello_internal = " inner join Organizzazioni"
        Me.StringaJoinSQLFallBackPrimoLivello_internal += "   on VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        Me.StringaJoinSQLFallBackSecondoLivello_internal = " inner join Organizzazioni"
        Me.StringaJoinSQLFallBackSecondoLivello_internal += "   on VWListOfTicketsAssignedToMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        ' NumeroChiamata and AnnoRiferimento use 0 to mean not set, so number or year 0 cannot be
        ' searched; any one numeric or text criterion starts the search.
        If Me.NumeroChiamata_internal <> 0 Or _
            Me.AnnoRiferimento_internal <> 0 Or _
            Me.TitoloProblema_internal <> "" Or _
            Me.NoteProblema_internal <> "" Then
            'la ricerca  stata inizializzata

            'Costruisco la stringa condizionale
            If Me.NumeroChiamata_internal <> 0 Then
                ' Numbers are inserted through ToString without quotes or wildcards, giving exact
                ' matches; e.g. NumeroChiamata 42 yields ' StoricoChiamate.NumeroChiamata = 42'.
                StringaSQLTicket &= " StoricoChiamate.NumeroChiamata = " & Me.NumeroChiamata_internal.ToString
                StringaSQLTicketFallbackPrimoLivello &= " VWListOfTicketsAssignedToMyGroups.NumeroChiamata = " & Me.NumeroChiamata_internal.ToString
                StringaSQLTicketFallbackSecondoLivello &= " VWListOfTicketsAssignedToMe.NumeroChiamata = " & Me.NumeroChiamata_internal.ToString
            End If
            If Me.AnnoRiferimento_internal <> 0 Then
                ' Only StringaSQLTicket is tested because the fallback strings are always extended
                ' together with it, so they are empty at the same moments and take the same
                ' connector.
                If StringaSQLTicket <> "" Then
                    StringaSQLTicket &= Me.ComboBoxTipoRicercaAnnoRiferimento.SelectedItem & " AnnoRiferimento = " & Me.AnnoRiferimento_internal.ToString
                    StringaSQLTicketFallbackPrimoLivello &= Me.ComboBoxTipoRicercaAnnoRiferimento.SelectedItem & " VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = " & Me.AnnoRiferimento_internal.ToString
                    StringaSQLTicketFallbackSecondoLivello &= Me.ComboBoxTipoRicercaAnnoRiferimento.SelectedItem & " VWListOfTicketsAssignedToMe.AnnoRiferimento = " & Me.AnnoRiferimento_internal.ToString
                Else
                    StringaSQLTicket &= " StoricoChiamate.AnnoRiferimento = " & Me.AnnoRiferimento_internal.ToString
                    StringaSQLTicketFallbackPrimoLivello &= " VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = " & Me.AnnoRiferimento_internal.ToString
                    StringaSQLTicketFallbackSecondoLivello &= " VWListOfTicketsAssignedToMe.AnnoRiferimento = " & Me.AnnoRiferimento_internal.ToString
                End If
            End If
            If Me.TitoloProblema_internal <> "" Then
                If StringaSQLTicket <> "" Then
                    ' The same ComboBoxTipoRicercaTitoloProblema selection joins the title
                    ' condition in all three strings.
                    StringaSQLTicket &= Me.ComboBoxTipoRicercaTitoloProblema.SelectedItem & " StoricoChiamate.TitoloProblema like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.TitoloProblema_internal) & "%'"
                    StringaSQLTicketFallbackPrimoLivello &= Me.ComboBoxTipoRicercaTitoloProblema.SelectedItem & " VWListOfTicketsAssignedToMyGroups.TitoloProblema like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.TitoloProblema_internal) & "%'"
                    StringaSQLTicketFallbackSecondoLivello &= Me.ComboBoxTipoRicercaTitoloProblema.SelectedItem & " VWListOfTicketsAssignedToMe.TitoloProblema like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.TitoloProblema_internal) & "%'"
                Else
                    StringaSQLTicket &= " StoricoChiamate.TitoloProblema like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.TitoloProblema_internal) & "%'"
                    StringaSQLTicketFallbackPrimoLivello &= " VWListOfTicketsAssignedToMyGroups.TitoloProblema like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.TitoloProblema_internal) & "%'"
                    StringaSQLTicketFallbackSecondoLivello &= " VWListOfTicketsAssignedToMe.TitoloProblema like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.TitoloProblema_internal) & "%'"
                End If
            End If
            If Me.NoteProblema_internal <> "" Then
                If StringaSQLTicket <> "" Then
                    ' The notes criterion follows the same pattern, and as the last block it ends
                    ' all three strings.
                    StringaSQLTicket &= Me.ComboBoxTipoRicercaNoteProblema.SelectedItem & " StoricoChiamate.NoteProblema like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.NoteProblema_internal) & "%'"
                    StringaSQLTicketFallbackPrimoLivello &= Me.ComboBoxTipoRicercaNoteProblema.SelectedItem & " VWListOfTicketsAssignedToMyGroups.NoteProblema like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.NoteProblema_internal) & "%'"
                    StringaSQLTicketFallbackSecondoLivello &= Me.ComboBoxTipoRicercaNoteProblema.SelectedItem & " VWListOfTicketsAssignedToMe.NoteProblema like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.NoteProblema_internal) & "%'"
                Else
                    StringaSQLTicket &= " StoricoChiamate.NoteProblema like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.NoteProblema_internal) & "%'"
                    StringaSQLTicketFallbackPrimoLivello &= " VWListOfTicketsAssignedToMyGroups.NoteProblema like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.NoteProblema_internal) & "%'"
                    StringaSQLTicketFallbackSecondoLivello &= " VWListOfTicketsAssignedToMe.NoteProblema like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.NoteProblema_internal) & "%'"
                End If
            End If

            ' Only StringaSQLAmbitoTicket decides whether scope groups are added; when it is
            ' non-empty, each fallback string also gets ' and (...)' with its own trimmed
            ' StringaSQLAmbitoTicketFallback value, whatever that contains.
            If Me.StringaSQLAmbitoTicket.Trim <> "" Then
                Me.StringaWhereSQL_internal = " where (" & StringaSQLTicket & ")" & " and (" & StringaSQLAmbitoTicket.Trim & ")"
                Me.StringaWhereSQLFallBackPrimoLivello_internal = " where (" & StringaSQLTicketFallbackPrimoLivello & ")" & " and (" & StringaSQLAmbitoTicketFallbackPrimoLivello.Trim & ")"
                Me.StringaWhereSQLFallBackSecondoLivello_internal = " where (" & StringaSQLTicketFallbackSecondoLivello & ")" & " and (" & StringaSQLAmbitoTicketFallbackSecondoLivello.Trim & ")"
            Else
                ' Without a scope, each of the three fields gets ' where ' followed by its own
                ' conditions.
                Me.StringaWhereSQL_internal = " where " & StringaSQLTicket
                Me.StringaWhereSQLFallBackPrimoLivello_internal = " where " & StringaSQLTicketFallbackPrimoLivello
                Me.StringaWhereSQLFallBackSecondoLivello_internal = " where " & StringaSQLTicketFallbackSecondoLivello
            End If

        End If

    End Sub

    ''' <summary>
    ''' Prepares the enterprise-service search; like the workstation search, it blanks the fallback
    ''' From and Join fields and leaves StringaWhereSQL_internal unchanged when both criteria are
    ''' blank.
    ''' </summary>
    Private Sub CompilaStringheQueryServizioEnterprise()

        Dim StringaSQLServizioEnterprise As String = ""

        Me.StringaFromSQL_internal = " from SEGruppiDiServiziServiziEnterprise"
        Me.StringaFromSQLFallBackPrimoLivello_internal = ""
        Me.StringaFromSQLFallBackSecondoLivello_internal = ""
        Me.StringaJoinSQL_internal = " inner join Organizzazioni"
        Me.StringaJoinSQL_internal &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        ' The second join matches on both SIDOrganizzazione and SIDGruppoDiServizi, so each row
        ' pairs only with the service group that has the same organisation and group identifier.
        Me.StringaJoinSQL_internal &= " inner join SEGruppiDiServizi"
        Me.StringaJoinSQL_internal &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
        Me.StringaJoinSQL_internal &= "   and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi"
        Me.StringaJoinSQLFallBackPrimoLivello_internal = ""
        Me.StringaJoinSQLFallBackSecondoLivello_internal = ""

        ' Unlike the workstation search, these tests use Trim, so entries made only of spaces are
        ' ignored; the untrimmed value is still what goes into the LIKE pattern.
        If Me.DescrizioneServizioEnterprise_internal.Trim <> "" Or _
            Me.NoteServizioEnterprise_internal.Trim <> "" Then
            'la ricerca  stata inizializzata

            'Costruisco la stringa condizionale
            If Me.DescrizioneServizioEnterprise_internal.Trim <> "" Then
                StringaSQLServizioEnterprise &= " DescrizioneServizioEnterprise like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.DescrizioneServizioEnterprise_internal) & "%'"
            End If
            If Me.NoteServizioEnterprise_internal.Trim <> "" Then
                If StringaSQLServizioEnterprise <> "" Then
                    ' The notes criterion searches the Note column and is joined by the
                    ' ComboBoxTipoRicercaNoteServizioEnterprise text only when a description
                    ' condition precedes it.
                    StringaSQLServizioEnterprise &= Me.ComboBoxTipoRicercaNoteServizioEnterprise.SelectedItem & " Note like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.NoteServizioEnterprise_internal) & "%'"
                Else
                    StringaSQLServizioEnterprise &= " Note like '%" & Me.LogiXSP_internal.FormattaStringaPerQuerySQL(Me.NoteServizioEnterprise_internal) & "%'"
                End If
            End If

            'Aggiungo le stringhe di filtraggio
            If Me.StringaSQLAmbitoServizioEnterprise.Trim <> "" Then
                ' Scope handling mirrors the workstation search: bracketed conditions, then the
                ' bracketed trimmed scope.
                Me.StringaWhereSQL_internal = " where (" & StringaSQLServizioEnterprise & ")" & " and (" & StringaSQLAmbitoServizioEnterprise.Trim & ")"
            Else
                Me.StringaWhereSQL_internal = " where " & StringaSQLServizioEnterprise
            End If

        End If

    End Sub

End Class
