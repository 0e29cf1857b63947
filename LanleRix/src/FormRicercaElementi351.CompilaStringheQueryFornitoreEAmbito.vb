' Builds the SQL pieces the search form uses for its supplier and contract searches, plus the
' scope conditions that limit each kind of search to the chosen organization, supplier, service
' group and location. The two CompilaStringheQuery procedures write the from, join and where
' strings into form-level fields. They take search values from form fields, connectors from combo
' boxes, and the scope from the matching StringaSQLAmbito function. Every scope function reads the
' same set of Ambito GUID fields, treats GUID_NULLO as not set, and returns an empty string when
' no organization is chosen. The three ticket scope variants build the same conditions and differ
' only in the table or view that qualifies the columns.
Partial Public Class FormRicercaElementi351
    Inherits System.Windows.Forms.Form

#Region " Metodi privati "

    ''' <summary>
    ''' Fills the form-level query fields for a supplier search. Fornitori is the from source and
    ''' Organizzazioni is inner-joined on the organization key. A where clause is built only when at
    ''' least one supplier search field holds non-blank text. When all fields are blank,
    ''' StringaWhereSQL_internal is not assigned here and keeps whatever value it already had.
    ''' </summary>
    Private Sub CompilaStringheQueryFornitore()

        ' Collects the search conditions. It stays empty until the first filled field adds one,
        ' and that emptiness decides whether a later condition needs a connector in front of it.
        Dim StringaWhereDatiRicerca As String = ""

        StringaFromSQL_internal = " from Fornitori"
        ' Both fallback levels are reset because these are shared form fields and this search
        ' defines no fallback source.
        StringaFromSQLFallBackPrimoLivello_internal = ""
        StringaFromSQLFallBackSecondoLivello_internal = ""

        ' The join text is built by appending. Each piece starts with a space so it concatenates
        ' into valid SQL after the from clause.
        StringaJoinSQL_internal = " inner join Organizzazioni"
        StringaJoinSQL_internal &= "   on Fornitori.SIDOrganizzazione" &
            " = Organizzazioni.SIDOrganizzazione"
        ' The fallback joins are cleared together with the fallback from strings so no level is
        ' left half set.
        StringaJoinSQLFallBackPrimoLivello_internal = ""
        StringaJoinSQLFallBackSecondoLivello_internal = ""

        ' A field counts as blank when it is empty after Trim, so a field of only spaces adds no
        ' condition. When all six are blank the whole block is skipped, including the scope merge.
        If DescrizioneFornitore_internal.Trim <> "" _
            Or IndirizzoFornitore_internal.Trim <> "" _
            Or TelefonoFornitore_internal.Trim <> "" _
            Or eMailFornitore_internal.Trim <> "" _
            Or SitoWebFornitore_internal.Trim <> "" _
            Or NoteFornitore_internal.Trim <> "" Then

            ' The description is the first possible condition, so it never takes a connector. The
            ' user text passes through FormattaStringaPerQuerySQL and is then wrapped in '%...%'
            ' to make a contains match with like.
            If DescrizioneFornitore_internal.Trim <> "" Then
                StringaWhereDatiRicerca &= " Fornitori.DescrizioneFornitore like '%" &
                    LogiXSP_internal.FormattaStringaPerQuerySQL(DescrizioneFornitore_internal) &
                    "%'"
            End If

            If IndirizzoFornitore_internal.Trim <> "" Then
                ' A connector is needed only when an earlier field already produced a condition.
                ' The selected item of that field's own combo box is inserted as it stands between
                ' the previous condition and this one.
                If StringaWhereDatiRicerca <> "" Then
                    StringaWhereDatiRicerca &= ComboBoxTipoRicercaIndirizzoFornitore.SelectedItem &
                        " Fornitori.Indirizzo like '%" &
                        LogiXSP_internal.FormattaStringaPerQuerySQL(IndirizzoFornitore_internal) &
                        "%'"
                Else
                    ' With no earlier condition, the address becomes the first one and its combo
                    ' box is ignored.
                    StringaWhereDatiRicerca &= " Fornitori.Indirizzo like '%" &
                        LogiXSP_internal.FormattaStringaPerQuerySQL(IndirizzoFornitore_internal) &
                        "%'"
                End If
            End If

            ' The telephone follows the same rule as the address: it is connected only if
            ' something came before it.
            If TelefonoFornitore_internal.Trim <> "" Then
                If StringaWhereDatiRicerca <> "" Then
                    ' Each field has its own connector combo box, so the user can mix connectors.
                    ' They are applied left to right in the fixed order: description, address,
                    ' telephone, e-mail, web site, notes.
                    StringaWhereDatiRicerca &= ComboBoxTipoRicercaTelefonoFornitore.SelectedItem &
                        " Fornitori.Telefono like '%" &
                        LogiXSP_internal.FormattaStringaPerQuerySQL(TelefonoFornitore_internal) &
                        "%'"
                Else
                    StringaWhereDatiRicerca &= " Fornitori.Telefono like '%" &
                        LogiXSP_internal.FormattaStringaPerQuerySQL(TelefonoFornitore_internal) &
                        "%'"
                End If
            End If

            ' The e-mail condition uses ComboBoxTipoRicercaEmailFornitore only when description,
            ' address or telephone already added a condition.
            If eMailFornitore_internal.Trim <> "" Then
                If StringaWhereDatiRicerca <> "" Then
                    StringaWhereDatiRicerca &= ComboBoxTipoRicercaEmailFornitore.SelectedItem &
                        " Fornitori.eMail like '%" &
                        LogiXSP_internal.FormattaStringaPerQuerySQL(eMailFornitore_internal) &
                        "%'"
                Else
                    StringaWhereDatiRicerca &= " Fornitori.eMail like '%" &
                        LogiXSP_internal.FormattaStringaPerQuerySQL(eMailFornitore_internal) &
                        "%'"
                End If
            End If

            ' The web site condition follows the same first-or-connected rule as the fields before
            ' it.
            If SitoWebFornitore_internal.Trim <> "" Then
                If StringaWhereDatiRicerca <> "" Then
                    StringaWhereDatiRicerca &= ComboBoxTipoRicercaSitoWebFornitore.SelectedItem &
                        " Fornitori.SitoWeb like '%" &
                        LogiXSP_internal.FormattaStringaPerQuerySQL(SitoWebFornitore_internal) &
                        "%'"
                Else
                    StringaWhereDatiRicerca &= " Fornitori.SitoWeb like '%" &
                        LogiXSP_internal.FormattaStringaPerQuerySQL(SitoWebFornitore_internal) &
                        "%'"
                End If
            End If

            ' Notes are appended last. Whenever any earlier field is filled, the notes combo box
            ' supplies the connector that joins them to everything before.
            If NoteFornitore_internal.Trim <> "" Then
                If StringaWhereDatiRicerca <> "" Then
                    StringaWhereDatiRicerca &= ComboBoxTipoRicercaNoteFornitore.SelectedItem &
                        " Fornitori.NoteFornitore like '%" &
                        LogiXSP_internal.FormattaStringaPerQuerySQL(NoteFornitore_internal) &
                        "%'"
                Else
                    StringaWhereDatiRicerca &= " Fornitori.NoteFornitore like '%" &
                        LogiXSP_internal.FormattaStringaPerQuerySQL(NoteFornitore_internal) &
                        "%'"
                End If
            End If

            ' StringaSQLAmbitoFornitore returns empty when no organization is chosen. The search
            ' conditions are put in parentheses so any connector the user picked stays inside them
            ' and cannot bind to the scope. Example: description X with an organization set gives
            ' " where ( Fornitori.DescrizioneFornitore like '%X%') and
            ' (Fornitori.SIDOrganizzazione = '<org>')", with X as formatted.
            If StringaSQLAmbitoFornitore().Trim <> "" Then
                StringaWhereSQL_internal = " where (" & StringaWhereDatiRicerca & ")" &
                    " and (" & StringaSQLAmbitoFornitore().Trim & ")"
            Else
                ' Without a scope the conditions are used bare. A telephone-only search, for
                ' example, gives " where  Fornitori.Telefono like '%X%'".
                StringaWhereSQL_internal = " where " & StringaWhereDatiRicerca
            End If
        End If

    End Sub

    ''' <summary>
    ''' Does the same steps as the supplier search, but for contracts. It reads from Contratti,
    ''' joins Organizzazioni on the organization key, and joins Fornitori on both organization and
    ''' supplier key. It then builds a where clause from description and notes when either is
    ''' non-blank. When both are blank the where field is left untouched.
    ''' </summary>
    Private Sub CompilaStringheQueryContratto()

        ' Holds the description and notes conditions only; the scope is added after the two fields
        ' are processed.
        Dim StringaWhereDatiRicerca As String = ""

        ' The fallback from and join strings are cleared here too, since contracts use no fallback
        ' source.
        StringaFromSQL_internal = " from Contratti"
        StringaFromSQLFallBackPrimoLivello_internal = ""
        StringaFromSQLFallBackSecondoLivello_internal = ""

        StringaJoinSQL_internal = " inner join Organizzazioni"
        StringaJoinSQL_internal &= "   on Contratti.SIDOrganizzazione" &
            " = Organizzazioni.SIDOrganizzazione"
        StringaJoinSQL_internal &= " inner join Fornitori"
        ' Fornitori is matched on the pair of organization and supplier keys, not on the supplier
        ' key alone, so a contract joins only the supplier row of its own organization.
        StringaJoinSQL_internal &= "   on Contratti.SIDOrganizzazione" &
            " = Fornitori.SIDOrganizzazione"
        StringaJoinSQL_internal &= "   and Contratti.SIDFornitore" &
            " = Fornitori.SIDFornitore"
        StringaJoinSQLFallBackPrimoLivello_internal = ""
        StringaJoinSQLFallBackSecondoLivello_internal = ""

        ' Only description and notes are searched for contracts. Blank after Trim means the field
        ' is ignored.
        If DescrizioneContratto_internal.Trim <> "" Or
                NoteContratto_internal.Trim <> "" Then

            ' The description comes first and never takes a connector.
            If DescrizioneContratto_internal.Trim <> "" Then

                StringaWhereDatiRicerca &= " DescrizioneContratto like '%" &
                    LogiXSP_internal.FormattaStringaPerQuerySQL(DescrizioneContratto_internal) &
                    "%'"

            End If

            If NoteContratto_internal.Trim <> "" Then

                ' The notes take the text of ComboBoxTipoRicercaNoteContratto as connector only
                ' after a description condition. On their own they open the clause.
                If StringaWhereDatiRicerca <> "" Then
                    StringaWhereDatiRicerca &= ComboBoxTipoRicercaNoteContratto.SelectedItem &
                        " NoteContratto like '%" &
                        LogiXSP_internal.FormattaStringaPerQuerySQL(NoteContratto_internal) &
                        "%'"
                Else
                    StringaWhereDatiRicerca &= " NoteContratto like '%" &
                        LogiXSP_internal.FormattaStringaPerQuerySQL(NoteContratto_internal) &
                        "%'"
                End If

            End If

            ' StringaSQLAmbitoContratto may also add the supplier restriction. Example: " where
            ' (...) and (Contratti.SIDOrganizzazione = '<org>' and Contratti.SIDFornitore =
            ' '<sup>')". The scope text is trimmed of its leading space before being wrapped.
            If StringaSQLAmbitoContratto().Trim <> "" Then
                StringaWhereSQL_internal = " where (" & StringaWhereDatiRicerca & ")" &
                    " and (" & StringaSQLAmbitoContratto().Trim & ")"
            Else
                StringaWhereSQL_internal = " where " & StringaWhereDatiRicerca
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns the scope condition for hardware searches, or an empty string when no organization
    ''' is chosen. The location levels form a drill-down: each one is tested only inside the level
    ''' above it, so a room set without its floor adds nothing. The clause names both Postazioni and
    ''' Hardware columns, so the query using it needs both tables in scope.
    ''' </summary>
    Private Function StringaSQLAmbitoOggettoHardware() As String

        Dim StringaSQL As String = ""

        ' GUID_NULLO marks an unset scope level. The organization is the root, so without it no
        ' other level is checked.
        If SIDOrganizzazioneAmbito_internal <> GUID_NULLO Then

            StringaSQL &= " Postazioni.SIDOrganizzazione = '" &
                SIDOrganizzazioneAmbito_internal.ToString & "'"

            ' A supplier scope takes priority: because of the If/ElseIf, setting it skips the
            ' whole location drill-down even when an area is set.
            If SIDFornitoreAmbito_internal <> GUID_NULLO Then

                ' A supplier matches hardware either bought from it or supported by it. The or
                ' pair is enclosed in parentheses so it stays inside the and with the organization
                ' condition.
                StringaSQL &= " and (Hardware.SIDFornitoreAcquisto" &
                    " = '" & SIDFornitoreAmbito_internal.ToString & "'" &
                    " or Hardware.SIDFornitoreSupporto" &
                    " = '" & SIDFornitoreAmbito_internal.ToString & "')"

            ElseIf SIDAreaAmbito_internal <> GUID_NULLO Then

                ' The location levels are reached only when there is no supplier scope. Example:
                ' organization, area and site set with building unset gives "
                ' Postazioni.SIDOrganizzazione = '<org>' and Postazioni.SIDArea = '<area>' and
                ' Postazioni.SIDSito = '<site>'". Any floor, room or workstation value is then
                ' ignored.
                StringaSQL &= " and Postazioni.SIDArea = '" &
                    SIDAreaAmbito_internal.ToString & "'"

                If SIDSitoAmbito_internal <> GUID_NULLO Then

                    StringaSQL &= " and Postazioni.SIDSito = '" &
                        SIDSitoAmbito_internal.ToString & "'"

                    If SIDBuildingAmbito_internal <> GUID_NULLO Then

                        StringaSQL &= " and Postazioni.SIDBuilding = '" &
                            SIDBuildingAmbito_internal.ToString & "'"

                        If SIDPianoAmbito_internal <> GUID_NULLO Then

                            StringaSQL &= " and Postazioni.SIDPiano = '" &
                                SIDPianoAmbito_internal.ToString & "'"

                            If SIDRoomAmbito_internal <> GUID_NULLO Then

                                StringaSQL &= " and Postazioni.SIDRoom = '" &
                                    SIDRoomAmbito_internal.ToString & "'"

                                ' The workstation is the deepest level. It counts only when every
                                ' level from area to room is also set.
                                If SIDPostazioneAmbito_internal <> GUID_NULLO Then

                                    StringaSQL &= " and Postazioni.SIDPostazione = '" &
                                        SIDPostazioneAmbito_internal.ToString & "'"

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

        ' When non-empty, the result begins with a space and has no where keyword; the caller
        ' supplies that.
        Return StringaSQL

    End Function

    ''' <summary>
    ''' Returns the scope for workstation searches. It is built like the hardware scope, but every
    ''' condition is on Postazioni columns, so only that table needs to be in the query.
    ''' </summary>
    Private Function StringaSQLAmbitoPostazione() As String

        Dim StringaSQL As String = ""

        If SIDOrganizzazioneAmbito_internal <> GUID_NULLO Then

            StringaSQL &= " Postazioni.SIDOrganizzazione = '" &
                SIDOrganizzazioneAmbito_internal.ToString & "'"

            If SIDFornitoreAmbito_internal <> GUID_NULLO Then

                ' Here the supplier is matched only as the workstation's support supplier. As with
                ' hardware, it replaces the location drill-down rather than adding to it.
                StringaSQL &= " and Postazioni.SIDFornitoreSupporto" &
                    " = '" & SIDFornitoreAmbito_internal.ToString & "'"

            ElseIf SIDAreaAmbito_internal <> GUID_NULLO Then

                ' The drill-down from area to workstation matches the hardware scope column for
                ' column.
                StringaSQL &= " and Postazioni.SIDArea = '" &
                    SIDAreaAmbito_internal.ToString & "'"

                If SIDSitoAmbito_internal <> GUID_NULLO Then

                    StringaSQL &= " and Postazioni.SIDSito = '" &
                        SIDSitoAmbito_internal.ToString & "'"

                    If SIDBuildingAmbito_internal <> GUID_NULLO Then

                        StringaSQL &= " and Postazioni.SIDBuilding = '" &
                            SIDBuildingAmbito_internal.ToString & "'"

                        If SIDPianoAmbito_internal <> GUID_NULLO Then

                            StringaSQL &= " and Postazioni.SIDPiano = '" &
                                SIDPianoAmbito_internal.ToString & "'"

                            If SIDRoomAmbito_internal <> GUID_NULLO Then

                                StringaSQL &= " and Postazioni.SIDRoom = '" &
                                    SIDRoomAmbito_internal.ToString & "'"

                                If SIDPostazioneAmbito_internal <> GUID_NULLO Then

                                    StringaSQL &= " and Postazioni.SIDPostazione = '" &
                                        SIDPostazioneAmbito_internal.ToString & "'"

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

        Return StringaSQL

    End Function

    ''' <summary>
    ''' Returns the scope for ticket searches against StoricoChiamate. After the organization,
    ''' exactly one branch applies, in priority order: service group, then support supplier, then
    ''' the location drill-down. Service group and location are not read from columns. Each comes
    ''' from a dbo function called with the ticket key (organization, call type, reference year,
    ''' call number) and compared with the chosen GUID.
    ''' </summary>
    Private Function StringaSQLAmbitoTicket() As String

        Dim StringaSQL As String = ""

        If SIDOrganizzazioneAmbito_internal <> GUID_NULLO Then

            StringaSQL &= " StoricoChiamate.SIDOrganizzazione = '" &
                SIDOrganizzazioneAmbito_internal.ToString & "'"

            ' The service group is tested first, so with both a group and a supplier set only the
            ' group condition is added.
            If SIDGruppoDiServiziAmbito_internal <> GUID_NULLO Then

                ' The runs of spaces between the arguments are whitespace inside the argument list
                ' and do not change the SQL.
                StringaSQL &= "   and dbo.FNTicketObjectGruppoDiServizi(" &
                    "StoricoChiamate.SIDOrganizzazione," &
                    "                                         " &
                    "StoricoChiamate.SIDTipoChiamata," &
                    "                                         " &
                    "StoricoChiamate.AnnoRiferimento," &
                    "                                         " &
                    "StoricoChiamate.NumeroChiamata) = '" &
                    SIDGruppoDiServiziAmbito_internal.ToString & "'"

            ElseIf SIDFornitoreAmbito_internal <> GUID_NULLO Then

                ' Unlike service group and location, the support supplier is compared directly as
                ' a StoricoChiamate column.
                StringaSQL &= "   and StoricoChiamate.SIDFornitoreSupporto = '" &
                    SIDFornitoreAmbito_internal.ToString & "'"

            ElseIf SIDAreaAmbito_internal <> GUID_NULLO Then

                ' Each location level calls its own position function with the same four key
                ' columns. Deeper levels are added only while the level above is set, so an area
                ' plus site scope yields two function conditions joined by and.
                StringaSQL &= "   and dbo.FNTicketObjectPositionArea(" &
                    "StoricoChiamate.SIDOrganizzazione," &
                    "                                      " &
                    "StoricoChiamate.SIDTipoChiamata," &
                    "                                      " &
                    "StoricoChiamate.AnnoRiferimento," &
                    "                                      " &
                    "StoricoChiamate.NumeroChiamata) = '" &
                    SIDAreaAmbito_internal.ToString & "'"

                If SIDSitoAmbito_internal <> GUID_NULLO Then

                    StringaSQL &= "   and dbo.FNTicketObjectPositionSito(" &
                        "StoricoChiamate.SIDOrganizzazione," &
                        "                                      " &
                        "StoricoChiamate.SIDTipoChiamata," &
                        "                                      " &
                        "StoricoChiamate.AnnoRiferimento," &
                        "                                      " &
                        "StoricoChiamate.NumeroChiamata) = '" &
                        SIDSitoAmbito_internal.ToString & "'"

                    If SIDBuildingAmbito_internal <> GUID_NULLO Then

                        StringaSQL &= "   and dbo.FNTicketObjectPositionBuilding(" &
                            "StoricoChiamate.SIDOrganizzazione," &
                            "                                          " &
                            "StoricoChiamate.SIDTipoChiamata," &
                            "                                          " &
                            "StoricoChiamate.AnnoRiferimento," &
                            "                                          " &
                            "StoricoChiamate.NumeroChiamata) = '" &
                            SIDBuildingAmbito_internal.ToString & "'"

                        If SIDPianoAmbito_internal <> GUID_NULLO Then

                            StringaSQL &= "   and dbo.FNTicketObjectPositionPiano(" &
                                "StoricoChiamate.SIDOrganizzazione," &
                                "                                       " &
                                "StoricoChiamate.SIDTipoChiamata," &
                                "                                       " &
                                "StoricoChiamate.AnnoRiferimento," &
                                "                                       " &
                                "StoricoChiamate.NumeroChiamata) = '" &
                                SIDPianoAmbito_internal.ToString & "'"

                            If SIDRoomAmbito_internal <> GUID_NULLO Then

                                StringaSQL &= "   and dbo.FNTicketObjectPositionRoom(" &
                                    "StoricoChiamate.SIDOrganizzazione," &
                                    "                                      " &
                                    "StoricoChiamate.SIDTipoChiamata," &
                                    "                                      " &
                                    "StoricoChiamate.AnnoRiferimento," &
                                    "                                      " &
                                    "StoricoChiamate.NumeroChiamata) = '" &
                                    SIDRoomAmbito_internal.ToString & "'"

                                ' The workstation function is called only when all five levels
                                ' above it are set.
                                If SIDPostazioneAmbito_internal <> GUID_NULLO Then

                                    StringaSQL &= "   and dbo.FNTicketObjectPositionPostazione(" &
                                        "StoricoChiamate.SIDOrganizzazione," &
                                        "                                            " &
                                        "StoricoChiamate.SIDTipoChiamata," &
                                        "                                            " &
                                        "StoricoChiamate.AnnoRiferimento," &
                                        "                                            " &
                                        "StoricoChiamate.NumeroChiamata) = '" &
                                        SIDPostazioneAmbito_internal.ToString & "'"

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

        ' An empty result means no organization was chosen, so no ticket restriction is applied.
        Return StringaSQL

    End Function

    ''' <summary>
    ''' Returns the same scope as StringaSQLAmbitoTicket, with every column qualified by
    ''' VWListOfTicketsAssignedToMyGroups instead of StoricoChiamate, so it fits a query whose
    ''' source is that view. The branch order and nesting are the same in all three ticket variants.
    ''' </summary>
    Private Function StringaSQLAmbitoTicketFallbackPrimoLivello() As String

        Dim StringaSQL As String = ""

        If SIDOrganizzazioneAmbito_internal <> GUID_NULLO Then

            StringaSQL &= " VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" &
                SIDOrganizzazioneAmbito_internal.ToString & "'"

            ' The service group again outranks supplier and location. The dbo function receives
            ' the view's key columns in the same order as in the base variant.
            If SIDGruppoDiServiziAmbito_internal <> GUID_NULLO Then

                StringaSQL &= "   and dbo.FNTicketObjectGruppoDiServizi(" &
                    "VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione," &
                    "                                         " &
                    "VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata," &
                    "                                         " &
                    "VWListOfTicketsAssignedToMyGroups.AnnoRiferimento," &
                    "                                         " &
                    "VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" &
                    SIDGruppoDiServiziAmbito_internal.ToString & "'"

            ElseIf SIDFornitoreAmbito_internal <> GUID_NULLO Then

                ' The view has to expose SIDFornitoreSupporto for this condition to resolve.
                StringaSQL &= "   and VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto = '" &
                    SIDFornitoreAmbito_internal.ToString & "'"

            ElseIf SIDAreaAmbito_internal <> GUID_NULLO Then

                ' The location drill-down uses the same position functions as the base variant,
                ' fed from the view's columns.
                StringaSQL &= "   and dbo.FNTicketObjectPositionArea(" &
                    "VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione," &
                    "                                      " &
                    "VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata," &
                    "                                      " &
                    "VWListOfTicketsAssignedToMyGroups.AnnoRiferimento," &
                    "                                      " &
                    "VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" &
                    SIDAreaAmbito_internal.ToString & "'"

                If SIDSitoAmbito_internal <> GUID_NULLO Then

                    StringaSQL &= "   and dbo.FNTicketObjectPositionSito(" &
                        "VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione," &
                        "                                      " &
                        "VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata," &
                        "                                      " &
                        "VWListOfTicketsAssignedToMyGroups.AnnoRiferimento," &
                        "                                      " &
                        "VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" &
                        SIDSitoAmbito_internal.ToString & "'"

                    If SIDBuildingAmbito_internal <> GUID_NULLO Then

                        StringaSQL &= "   and dbo.FNTicketObjectPositionBuilding(" &
                            "VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione," &
                            "                                          " &
                            "VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata," &
                            "                                          " &
                            "VWListOfTicketsAssignedToMyGroups.AnnoRiferimento," &
                            "                                          " &
                            "VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" &
                            SIDBuildingAmbito_internal.ToString & "'"

                        If SIDPianoAmbito_internal <> GUID_NULLO Then

                            StringaSQL &= "   and dbo.FNTicketObjectPositionPiano(" &
                                "VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione," &
                                "                                       " &
                                "VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata," &
                                "                                       " &
                                "VWListOfTicketsAssignedToMyGroups.AnnoRiferimento," &
                                "                                       " &
                                "VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" &
                                SIDPianoAmbito_internal.ToString & "'"

                            If SIDRoomAmbito_internal <> GUID_NULLO Then

                                StringaSQL &= "   and dbo.FNTicketObjectPositionRoom(" &
                                    "VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione," &
                                    "                                      " &
                                    "VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata," &
                                    "                                      " &
                                    "VWListOfTicketsAssignedToMyGroups.AnnoRiferimento," &
                                    "                                      " &
                                    "VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" &
                                    SIDRoomAmbito_internal.ToString & "'"

                                If SIDPostazioneAmbito_internal <> GUID_NULLO Then

                                    StringaSQL &= "   and dbo.FNTicketObjectPositionPostazione(" &
                                        "VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione," &
                                        "                                            " &
                                        "VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata," &
                                        "                                            " &
                                        "VWListOfTicketsAssignedToMyGroups.AnnoRiferimento," &
                                        "                                            " &
                                        "VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" &
                                        SIDPostazioneAmbito_internal.ToString & "'"

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

        Return StringaSQL

    End Function

    ''' <summary>
    ''' Returns the same scope again, with columns qualified by VWListOfTicketsAssignedToMe. Only
    ''' the qualifier differs from the other two ticket variants.
    ''' </summary>
    Private Function StringaSQLAmbitoTicketFallbackSecondoLivello() As String

        Dim StringaSQL As String = ""

        If SIDOrganizzazioneAmbito_internal <> GUID_NULLO Then

            ' The organization condition is the root here as well; without it the function returns
            ' empty.
            StringaSQL &= " VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" &
                SIDOrganizzazioneAmbito_internal.ToString & "'"

            If SIDGruppoDiServiziAmbito_internal <> GUID_NULLO Then

                StringaSQL &= "   and dbo.FNTicketObjectGruppoDiServizi(" &
                    "VWListOfTicketsAssignedToMe.SIDOrganizzazione," &
                    "                                         " &
                    "VWListOfTicketsAssignedToMe.SIDTipoChiamata," &
                    "                                         " &
                    "VWListOfTicketsAssignedToMe.AnnoRiferimento," &
                    "                                         " &
                    "VWListOfTicketsAssignedToMe.NumeroChiamata) = '" &
                    SIDGruppoDiServiziAmbito_internal.ToString & "'"

            ElseIf SIDFornitoreAmbito_internal <> GUID_NULLO Then

                ' The supplier branch is reached only when no service group is set.
                StringaSQL &= "   and VWListOfTicketsAssignedToMe.SIDFornitoreSupporto = '" &
                    SIDFornitoreAmbito_internal.ToString & "'"

            ElseIf SIDAreaAmbito_internal <> GUID_NULLO Then

                ' The area is the entry to the location chain; without it, site and deeper levels
                ' are not examined.
                StringaSQL &= "   and dbo.FNTicketObjectPositionArea(" &
                    "VWListOfTicketsAssignedToMe.SIDOrganizzazione," &
                    "                                      " &
                    "VWListOfTicketsAssignedToMe.SIDTipoChiamata," &
                    "                                      " &
                    "VWListOfTicketsAssignedToMe.AnnoRiferimento," &
                    "                                      " &
                    "VWListOfTicketsAssignedToMe.NumeroChiamata) = '" &
                    SIDAreaAmbito_internal.ToString & "'"

                If SIDSitoAmbito_internal <> GUID_NULLO Then

                    StringaSQL &= "   and dbo.FNTicketObjectPositionSito(" &
                        "VWListOfTicketsAssignedToMe.SIDOrganizzazione," &
                        "                                      " &
                        "VWListOfTicketsAssignedToMe.SIDTipoChiamata," &
                        "                                      " &
                        "VWListOfTicketsAssignedToMe.AnnoRiferimento," &
                        "                                      " &
                        "VWListOfTicketsAssignedToMe.NumeroChiamata) = '" &
                        SIDSitoAmbito_internal.ToString & "'"

                    If SIDBuildingAmbito_internal <> GUID_NULLO Then

                        StringaSQL &= "   and dbo.FNTicketObjectPositionBuilding(" &
                            "VWListOfTicketsAssignedToMe.SIDOrganizzazione," &
                            "                                          " &
                            "VWListOfTicketsAssignedToMe.SIDTipoChiamata," &
                            "                                          " &
                            "VWListOfTicketsAssignedToMe.AnnoRiferimento," &
                            "                                          " &
                            "VWListOfTicketsAssignedToMe.NumeroChiamata) = '" &
                            SIDBuildingAmbito_internal.ToString & "'"

                        If SIDPianoAmbito_internal <> GUID_NULLO Then

                            StringaSQL &= "   and dbo.FNTicketObjectPositionPiano(" &
                                "VWListOfTicketsAssignedToMe.SIDOrganizzazione," &
                                "                                       " &
                                "VWListOfTicketsAssignedToMe.SIDTipoChiamata," &
                                "                                       " &
                                "VWListOfTicketsAssignedToMe.AnnoRiferimento," &
                                "                                       " &
                                "VWListOfTicketsAssignedToMe.NumeroChiamata) = '" &
                                SIDPianoAmbito_internal.ToString & "'"

                            If SIDRoomAmbito_internal <> GUID_NULLO Then

                                StringaSQL &= "   and dbo.FNTicketObjectPositionRoom(" &
                                    "VWListOfTicketsAssignedToMe.SIDOrganizzazione," &
                                    "                                      " &
                                    "VWListOfTicketsAssignedToMe.SIDTipoChiamata," &
                                    "                                      " &
                                    "VWListOfTicketsAssignedToMe.AnnoRiferimento," &
                                    "                                      " &
                                    "VWListOfTicketsAssignedToMe.NumeroChiamata) = '" &
                                    SIDRoomAmbito_internal.ToString & "'"

                                If SIDPostazioneAmbito_internal <> GUID_NULLO Then

                                    StringaSQL &= "   and dbo.FNTicketObjectPositionPostazione(" &
                                        "VWListOfTicketsAssignedToMe.SIDOrganizzazione," &
                                        "                                            " &
                                        "VWListOfTicketsAssignedToMe.SIDTipoChiamata," &
                                        "                                            " &
                                        "VWListOfTicketsAssignedToMe.AnnoRiferimento," &
                                        "                                            " &
                                        "VWListOfTicketsAssignedToMe.NumeroChiamata) = '" &
                                        SIDPostazioneAmbito_internal.ToString & "'"

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

        Return StringaSQL

    End Function

    ''' <summary>
    ''' Returns the scope for enterprise service searches. It filters by organization on
    ''' SEGruppiDiServiziServiziEnterprise, then by either a service group or a support supplier,
    ''' and the group wins when both are set. There are no location levels. The clause uses columns
    ''' of both SEGruppiDiServizi and SEGruppiDiServiziServiziEnterprise, so both must be in the
    ''' query.
    ''' </summary>
    Private Function StringaSQLAmbitoServizioEnterprise() As String

        Dim StringaSQL As String = ""

        If SIDOrganizzazioneAmbito_internal <> GUID_NULLO Then

            StringaSQL &= " SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" &
                SIDOrganizzazioneAmbito_internal.ToString & "'"

            If SIDGruppoDiServiziAmbito_internal <> GUID_NULLO Then

                ' The group is compared on SEGruppiDiServizi, while the organization and supplier
                ' are on the link table.
                StringaSQL &= " and SEGruppiDiServizi.SIDGruppoDiServizi = '" &
                    SIDGruppoDiServiziAmbito_internal.ToString & "'"

            ElseIf SIDFornitoreAmbito_internal <> GUID_NULLO Then

                StringaSQL &= " and SEGruppiDiServiziServiziEnterprise.SIDFornitoreSupporto = '" &
                    SIDFornitoreAmbito_internal.ToString & "'"

            End If

        End If

        ' The result is empty whenever no organization is chosen, even if a group or supplier is
        ' set.
        Return StringaSQL

    End Function

    ''' <summary>
    ''' The supplier scope filters by organization only. Any supplier, service group or location
    ''' scope values are not used.
    ''' </summary>
    Private Function StringaSQLAmbitoFornitore() As String

        Dim StringaSQL As String = ""

        If SIDOrganizzazioneAmbito_internal <> GUID_NULLO Then

            StringaSQL &= " Fornitori.SIDOrganizzazione = '" &
                SIDOrganizzazioneAmbito_internal.ToString & "'"

        End If

        ' CompilaStringheQueryFornitore trims this value and treats empty as no scope.
        Return StringaSQL

    End Function

    ''' <summary>
    ''' Returns the contract scope: the organization, plus the contract's supplier when a supplier
    ''' scope is set. The supplier is checked only inside the organization test.
    ''' </summary>
    Private Function StringaSQLAmbitoContratto() As String

        Dim StringaSQL As String = ""

        If SIDOrganizzazioneAmbito_internal <> GUID_NULLO Then

            StringaSQL &= " Contratti.SIDOrganizzazione = '" &
                SIDOrganizzazioneAmbito_internal.ToString & "'"

            If SIDFornitoreAmbito_internal <> GUID_NULLO Then

                StringaSQL &= " and Contratti.SIDFornitore = '" &
                    SIDFornitoreAmbito_internal.ToString & "'"

            End If

        End If

        ' An empty result makes CompilaStringheQueryContratto emit the search conditions without a
        ' scope.
        Return StringaSQL

    End Function

    ''' <summary>
    ''' Moves keyboard focus to a search text box on the selected tab, matched by tab page name. A
    ''' tab not listed here leaves focus where it is.
    ''' </summary>
    Private Sub AttivaFocus()

        Select Case TabControlRicerca.SelectedTab.Name

            Case TabPageHardware.Name

                TextBoxNomeNetBIOS.Focus()

            Case TabPagePostazioni.Name

                TextBoxDescrizionePostazione.Focus()

            Case TabPageTicket.Name

                TextBoxNumeroChiamata.Focus()

            Case TabPageServiziEnterprise.Name

                TextBoxDescrizioneServizioEnterprise.Focus()

            Case TabPageFornitori.Name

                TextBoxDescrizioneFornitore.Focus()

            Case TabPageContratti.Name

                TextBoxDescrizioneContratto.Focus()

        End Select

    End Sub

    ''' <summary>
    ''' Returns the display text for the organization scope. The value is returned by assigning to
    ''' the function name.
    ''' </summary>
    Private Function RisolviStringaAmbitoOrganizzazione(ByVal SIDOrganizzazione As Guid) As String

        If SIDOrganizzazione = GUID_NULLO Then
            ' No organization means the search covers everything, shown with the resource text.
            RisolviStringaAmbitoOrganizzazione = My.Resources.Tutto_il_database
        Else
            ' Otherwise the organization's description is read through ModuliComuni_internal from
            ' the server and database this form was configured with.
            RisolviStringaAmbitoOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(
                NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione)
        End If

    End Function

#End Region

End Class
