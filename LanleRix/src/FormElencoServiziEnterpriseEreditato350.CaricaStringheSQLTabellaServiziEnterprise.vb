' Builds the SQL fragments for the enterprise services table: a count prefix, a select list and an
' order clause, stored in shared string fields. None of them has a FROM clause, yet the select
' names columns of SEGruppiDiServiziServiziEnterprise and Organizzazioni, so the strings are only
' fragments. The method reads SwSelectWithDistinct_internal and the table's column layout, so both
' must be set before it is called. The select always starts with the organization identifier, the
' organization description and the service identifier. A source column is then appended for each
' shown table column, in display order, and local flags keep shared source columns from being
' added twice.
Partial Public Class FormElencoServiziEnterpriseEreditato350
    Inherits FormElencoServiziEnterpriseEreditatoGenerico

#Region "Variabili Interne"


#End Region


    ''' <summary>
    ''' Every call overwrites all three string fields, so running it again after the shown columns
    ''' or the distinct switch change rebuilds the SQL from scratch.
    ''' </summary>
    Public Sub CaricaStringheSQLTabellaServiziEnterprise()
        Dim Ind As Integer
        ' Each of these six flags starts True and is cleared the first time its column group is
        ' handled, so a group's source columns are added at most once per call. Only the flag
        ' checked inside a given case guards that group.
        Dim SwComputerUtilizzatoInViewDaLavorareCreata As Boolean = True
        Dim SwComputerUtilizzatoInViewDaLavorareAggiornata As Boolean = True
        Dim SwComputerUtilizzatoInViewDaLavorareAggiornatoDallUtente As Boolean = True
        Dim SwComputerUtilizzatoInViewDaLavorareNoteAggiornate As Boolean = True
        Dim SwComputerUtilizzatoInViewDaLavorareEliminatoDaUtente As Boolean = True
        Dim SwComputerUtilizzatoInViewDaLavorareEliminato As Boolean = True


        If SwSelectWithDistinct_internal Then
            ' Here the count gives one per distinct SIDServizioEnterprise, or one per distinct
            ' service and group pair when the group column is shown. The select below
            ' applies distinct to the whole row of selected columns.
            StringaCountSQL_internal = "Select count(distinct SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise) as NumeroRecord"

            ' With distinct, rows that differ only in columns missing from the select list
            ' collapse into one row, so which columns are shown changes how many rows the query
            ' returns.
            StringaQuerySQL_internal = "select distinct " &
                                       "SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione," &
                                       " Organizzazioni.DescrizioneOrganizzazione," &
                                       " SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise"
        Else
            ' Without distinct, every joined row is counted, duplicates included.
            StringaCountSQL_internal = "Select count(*) as NumeroRecord"

            StringaQuerySQL_internal = "select" &
                                       " SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione," &
                                       " Organizzazioni.DescrizioneOrganizzazione," &
                                       " SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise"
        End If

        ' Only the organization description is sorted, so rows that share a description come back
        ' in no guaranteed order.
        StringaOrderSQL_internal = " order by Organizzazioni.DescrizioneOrganizzazione"


        ' Positions run from the first to the last display slot inclusive, and columns are
        ' appended in that order. Every column after the third therefore moves when the user
        ' rearranges or hides table columns.
        For Ind = TabellaServiziEnterprise_internal.PRIMA_COLONNA To TabellaServiziEnterprise_internal.ULTIMA_COLONNA
            ' An empty display slot is skipped rather than dereferenced.
            If Not TabellaServiziEnterprise_internal.ColonnaPerOrdine(Ind) Is Nothing Then
                ' A hidden column adds nothing, so the query fetches only data for visible
                ' columns.
                If TabellaServiziEnterprise_internal.ColonnaPerOrdine(Ind).SwMostraColonna Then
                    Select Case TabellaServiziEnterprise_internal.ColonnaPerOrdine(Ind).IndiceColonna
                        ' Nothing is added here because the organization description is already in
                        ' the fixed start of the select.
                        Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_ORGANIZZAZIONE
                        Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_GRUPPO_DI_SERVIZI
                            ' Showing the group column makes rows per service and group. In
                            ' distinct mode the count is replaced by a concatenated key: service 7
                            ' in groups 3 and 5 gives '7|3' and '7|5', counting 2. The isnull
                            ' turns a missing group into '7|' instead of a null key, which count
                            ' distinct would skip.
                            If SwComputerUtilizzatoInViewDaLavorareAggiornatoDallUtente Then
                                SwComputerUtilizzatoInViewDaLavorareAggiornatoDallUtente = False

                                StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi"
                                If SwSelectWithDistinct_internal Then
                                    StringaCountSQL_internal = "Select count(distinct cast(SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise as varchar(50)) + '|' + isnull(cast(SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi as varchar(50)), '')) as NumeroRecord"
                                End If
                            End If
                        Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_SERVIZIO_ENTERPRISE
                            StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.DescrizioneServizioEnterprise"
                        Case IndiceColonnaTabellaServiziEnterprise.SW_PUBLIC
                            StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.SwPublic"
                        Case IndiceColonnaTabellaServiziEnterprise.ATTIVA_ASSISTENZA
                            StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.AttivaAssistenza"
                        Case IndiceColonnaTabellaServiziEnterprise.HEALTH
                            StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.Health"
                        Case IndiceColonnaTabellaServiziEnterprise.HEALTH_THRESHOLD
                            StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.HealthThreshold"
                        Case IndiceColonnaTabellaServiziEnterprise.HEALTH_DESCRIPTION
                            StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.HealthDescription"
                        Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_POSTAZIONE_PROPRIETARIO
                            ' Only the identifier is selected for this description column. No
                            ' description text is added to the select.
                            StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.SIDPostazioneProprietario"
                        ' Any of the three cost center columns pulls in all three identifiers at
                        ' once. Showing both sub cost columns still adds three fields, not six, so
                        ' no column name is repeated in the result.
                        Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CENTRO_COSTO,
                             IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CENTRO_SUB_COSTO,
                             IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CENTRO_SUB_SUB_COSTO
                            If SwComputerUtilizzatoInViewDaLavorareNoteAggiornate Then
                                SwComputerUtilizzatoInViewDaLavorareNoteAggiornate = False

                                StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.SIDCentroCosto"
                                StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.SIDCentroSubCosto"
                                StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.SIDCentroSubSubCosto"
                            End If
                        ' The same once-only rule applies to the support group columns: any one of
                        ' them brings in all three identifiers.
                        Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO,
                             IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO,
                             IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_GRUPPO_SUPPORTO
                            If SwComputerUtilizzatoInViewDaLavorareEliminatoDaUtente Then
                                SwComputerUtilizzatoInViewDaLavorareEliminatoDaUtente = False

                                StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.SIDTipoGruppoSupporto1"
                                StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.SIDTipoGruppoSupporto2"
                                StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.SIDGruppoSupporto"
                            End If
                        ' Supplier, contract, priority and coverage columns share one flag. The
                        ' first of them that is shown adds all four identifiers, and later ones
                        ' add nothing.
                        Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FORNITORE_SUPPORTO,
                             IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CONTRATTO,
                             IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_PRIORITA,
                             IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_COPERTURA
                            If SwComputerUtilizzatoInViewDaLavorareEliminato Then
                                SwComputerUtilizzatoInViewDaLavorareEliminato = False
                                StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.SIDFornitoreSupporto"
                                StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.SIDContratto"
                                StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.SIDPriorità"
                                StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.SIDCopertura"
                            End If
                        ' For each flag, the description column selects the flag identifier, while
                        ' the matching note column selects the note text itself.
                        Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FLAG1_SERVIZIO_ENTERPRISE
                            StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.SIDFlag1ServizioEnterprise"
                        Case IndiceColonnaTabellaServiziEnterprise.NOTE_FLAG1_SERVIZIO_ENTERPRISE
                            StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.NoteFlag1ServizioEnterprise"
                        Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FLAG2_SERVIZIO_ENTERPRISE
                            StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.SIDFlag2ServizioEnterprise"
                        Case IndiceColonnaTabellaServiziEnterprise.NOTE_FLAG2_SERVIZIO_ENTERPRISE
                            StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.NoteFlag2ServizioEnterprise"
                        Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FLAG3_SERVIZIO_ENTERPRISE
                            StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.SIDFlag3ServizioEnterprise"
                        Case IndiceColonnaTabellaServiziEnterprise.NOTE_FLAG3_SERVIZIO_ENTERPRISE
                            StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.NoteFlag3ServizioEnterprise"
                        Case IndiceColonnaTabellaServiziEnterprise.NOTE
                            StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.Note"
                        ' Login and date of the last change share one flag, so showing either or
                        ' both adds the same two fields once.
                        Case IndiceColonnaTabellaServiziEnterprise.LOGIN_OPERATORE_MODIFICA,
                             IndiceColonnaTabellaServiziEnterprise.DATA_MODIFICA
                            If SwComputerUtilizzatoInViewDaLavorareAggiornata Then
                                SwComputerUtilizzatoInViewDaLavorareAggiornata = False

                                StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.DataModifica"
                                ' suser_sname resolves the stored operator security identifier to
                                ' a login name on the SQL Server side. The alias gives that
                                ' computed value a fixed column name.
                                StringaQuerySQL_internal &= ", suser_sname(SEGruppiDiServiziServiziEnterprise.SIDOperatoreModifica) as LoginOperatoreModifica"
                            End If
                        ' Creation login and date mirror the modification pair. One flag adds the
                        ' creation date and the resolved creator login once, whichever of the two
                        ' columns is shown first.
                        Case IndiceColonnaTabellaServiziEnterprise.LOGIN_OPERATORE_CREAZIONE,
                             IndiceColonnaTabellaServiziEnterprise.DATA_CREAZIONE
                            If SwComputerUtilizzatoInViewDaLavorareCreata Then
                                SwComputerUtilizzatoInViewDaLavorareCreata = False

                                StringaQuerySQL_internal &= ", SEGruppiDiServiziServiziEnterprise.DataCreazione"
                                StringaQuerySQL_internal &= ", suser_sname(SEGruppiDiServiziServiziEnterprise.SIDOperatoreCreazione) as LoginOperatoreCreazione"
                            End If
                    End Select

                End If
            End If
        Next
    End Sub

End Class
