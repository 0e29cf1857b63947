' Builds three SQL fragments for the workstation list and stores them in the form's fields: a
' count clause, a select clause and an order clause. The select clause starts with the
' organization key, the organization description and the workstation key. It then gains fields for
' each visible column of TabellaPostazioni_internal, taken in display order. Local switch flags
' make sure a group of fields shared by several columns is appended only once. When distinct
' selection is on, the workstation description is appended at the end if no column added it, so
' that the order clause can still use it.
Imports LanleRix.DBM
Imports LanleRix.ConfigurazioneConnettore
Imports LanleRix.Registry.MngRegistry

Partial Public Class FormElencoPostazioniEreditato351
    Inherits FormElencoPostazioniEreditatoGenerico

    ''' <summary>
    ''' Each call replaces all three fragments, so it can be called again after columns are shown,
    ''' hidden or reordered. Callers should read the fragments only after this call.
    ''' </summary>
    Public Sub CaricaStringheSQLTabellaPostazioni()

        Dim j As Integer

        ' Each switch starts True and is set False once its group of fields has been appended.
        ' Later columns of the same group then add nothing.
        Dim SwDescrizioneData As Boolean

        Dim SwUtenteDominio As Boolean

        Dim SwUtenteFornitoreSupporto As Boolean

        Dim SwTipoGruppoSupporto As Boolean

        Dim SwDescrizionePostazione As Boolean

        ' Inizializza gli switch

        SwDescrizioneData = True

        SwUtenteDominio = True

        SwUtenteFornitoreSupporto = True

        SwTipoGruppoSupporto = True

        SwDescrizionePostazione = True

        ' The count counts distinct workstation keys here, so it matches the number of rows the
        ' distinct select returns even if joins produce duplicate rows. In the other branch,
        ' count(*) counts every joined row.
        If Me.SwSelectWithDistinct_internal Then
            Me.StringaCountSQL_internal = "select count(distinct Postazioni.SIDPostazione) as NumeroRecord"
            StringaQuerySQL_internal = "select distinct Postazioni.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, Postazioni.SIDPostazione"
        Else
            Me.StringaCountSQL_internal = "select count(*) as NumeroRecord"
            StringaQuerySQL_internal = "select Postazioni.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, Postazioni.SIDPostazione"
        End If
        ' Both sort fields must be reachable by the select. DescrizioneOrganizzazione is already
        ' in the base list, and DescrizionePostazione is handled by the loop or by the final step.
        Me.StringaOrderSQL_internal = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"

        ' Walking by display position makes the appended fields follow the order the user sees,
        ' not the enum order of the column indexes.
        For j = TabellaPostazioni_internal.PRIMA_COLONNA To TabellaPostazioni_internal.ULTIMA_COLONNA

            ' A position with no column assigned is skipped, so gaps in the display order are
            ' allowed.
            If TabellaPostazioni_internal.ColonnaPerOrdine(j) Is Nothing Then
                ' nessuna colonna per questo ordine
                Continue For
            Else
                If Not TabellaPostazioni_internal.ColonnaPerOrdine(j).SwMostraColonna Then
                    ' La colonna non fa parte della tabella
                    Continue For
                Else

                    Select Case TabellaPostazioni_internal.ColonnaPerOrdine(j).IndiceColonna

                        ' The organization description is already in the base select, and these
                        ' other location columns append no field of their own here.
                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE, _
                             IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA, _
                             IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO, _
                             IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING, _
                             IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO, _
                             IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM

                        ' Both columns share one pair of fields. Clearing the switch stops the
                        ' final distinct step from appending DescrizionePostazione a second time.
                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE, _
                             IndiceColonnaTabellaPostazioni.TIPO_POSTAZIONE
                            SwDescrizionePostazione = False
                            StringaQuerySQL_internal &= ", Postazioni.DescrizionePostazione, " & _
                                                  "Postazioni.SIDTipoPostazione"

                        Case IndiceColonnaTabellaPostazioni.DATA_MODIFICA, _
                             IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA

                            ' Date and operator login come as a pair. For example, with
                            ' DATA_MODIFICA at position 3 and LOGIN_OPERATORE_MODIFICA at position
                            ' 5, both fields are appended at position 3 and position 5 adds
                            ' nothing.
                            If SwDescrizioneData Then
                                SwDescrizioneData = False
                                StringaQuerySQL_internal &= ", Postazioni.DataModifica"
                                ' suser_sname is the SQL Server function that turns a stored
                                ' security identifier into a login name. The alias names the
                                ' result column.
                                StringaQuerySQL_internal &= ", suser_sname(Postazioni.SIDOperatoreModifica) as LoginOperatoreModifica"
                            End If

                        Case IndiceColonnaTabellaPostazioni.TELEFONO
                            StringaQuerySQL_internal &= ", Postazioni.Telefono"

                        Case IndiceColonnaTabellaPostazioni.EMAIL
                            StringaQuerySQL_internal &= ", Postazioni.EMail"

                        Case IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO
                            ' Unlike the operator login, this expression has no alias, so its
                            ' result column carries no name in the result set.
                            StringaQuerySQL_internal &= ", suser_sname(Postazioni.SIDUtenteDominioAssociato)"

                        Case IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE
                            StringaQuerySQL_internal &= ", Postazioni.NotePostazione"

                        Case IndiceColonnaTabellaPostazioni.TELEFONO_2
                            StringaQuerySQL_internal &= ", Postazioni.Telefono2"

                        Case IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE
                            StringaQuerySQL_internal &= ", Postazioni.TelefonoAbitazione"

                        Case IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE_2
                            StringaQuerySQL_internal &= ", Postazioni.TelefonoAbitazione2"

                        Case IndiceColonnaTabellaPostazioni.TELEFONO_MOBILE
                            StringaQuerySQL_internal &= ", Postazioni.TelefonoMobile"

                        Case IndiceColonnaTabellaPostazioni.TELEFONO_FAX
                            StringaQuerySQL_internal &= ", Postazioni.TelefonoFax"

                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_COSTO, _
                             IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_COSTO, _
                             IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_SUB_COSTO

                            ' Any of the three cost-centre columns appends all three cost-centre
                            ' keys, once, at the position of the first one met. The select returns
                            ' keys, not descriptions, for these columns.
                            If SwUtenteDominio Then
                                SwUtenteDominio = False
                                StringaQuerySQL_internal &= ", Postazioni.SIDCentroCosto"
                                StringaQuerySQL_internal &= ", Postazioni.SIDCentroSubCosto"
                                StringaQuerySQL_internal &= ", Postazioni.SIDCentroSubSubCosto"
                            End If

                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG1_POSTAZIONE
                            ' Each flag column selects the flag's key. The matching note column
                            ' selects its text separately, so a flag and its note can be shown
                            ' independently.
                            StringaQuerySQL_internal &= ", Postazioni.SIDFlag1Postazione"

                        Case IndiceColonnaTabellaPostazioni.NOTE_FLAG1_POSTAZIONE
                            StringaQuerySQL_internal &= ", Postazioni.NoteFlag1Postazione"

                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG2_POSTAZIONE
                            StringaQuerySQL_internal &= ", Postazioni.SIDFlag2Postazione"

                        Case IndiceColonnaTabellaPostazioni.NOTE_FLAG2_POSTAZIONE
                            StringaQuerySQL_internal &= ", Postazioni.NoteFlag2Postazione"

                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG3_POSTAZIONE
                            StringaQuerySQL_internal &= ", Postazioni.SIDFlag3Postazione"

                        Case IndiceColonnaTabellaPostazioni.NOTE_FLAG3_POSTAZIONE
                            StringaQuerySQL_internal &= ", Postazioni.NoteFlag3Postazione"

                        Case IndiceColonnaTabellaPostazioni.ATTIVA_ASSISTENZA
                            StringaQuerySQL_internal &= ", Postazioni.AttivaAssistenza"

                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FORNITORE_SUPPORTO, _
                             IndiceColonnaTabellaPostazioni.DESCRIZIONE_CONTRATTO, _
                             IndiceColonnaTabellaPostazioni.DESCRIZIONE_PRIORITA, _
                             IndiceColonnaTabellaPostazioni.DESCRIZIONE_COPERTURA

                            ' The four support-assignment keys always travel together. The first
                            ' visible column among supplier, contract, priority and coverage
                            ' appends all four.
                            If SwUtenteFornitoreSupporto Then

                                SwUtenteFornitoreSupporto = False

                                StringaQuerySQL_internal &= ", Postazioni.SIDFornitoreSupporto"
                                StringaQuerySQL_internal &= ", Postazioni.SIDContratto"
                                ' The column name contains an accented letter, so the source and
                                ' database text must agree on encoding for the name to match.
                                StringaQuerySQL_internal &= ", Postazioni.SIDPriorità"
                                StringaQuerySQL_internal &= ", Postazioni.SIDCopertura"

                            End If

                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO, _
                             IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO, _
                             IndiceColonnaTabellaPostazioni.DESCRIZIONE_GRUPPO_SUPPORTO

                            ' The three support-group levels share one set of keys, appended once
                            ' at the position of the first of these columns met.
                            If SwTipoGruppoSupporto Then

                                SwTipoGruppoSupporto = False

                                StringaQuerySQL_internal &= ", Postazioni.SIDTipoGruppoSupporto1"
                                StringaQuerySQL_internal &= ", Postazioni.SIDTipoGruppoSupporto2"
                                StringaQuerySQL_internal &= ", Postazioni.SIDGruppoSupporto"

                            End If

                        Case IndiceColonnaTabellaPostazioni.ATTIVA_AGGIORNAMENTO_AUTOMATICO
                            StringaQuerySQL_internal &= ", Postazioni.AttivaAggiornamentoAutomatico"

                        Case IndiceColonnaTabellaPostazioni.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO
                            StringaQuerySQL_internal &= ", Postazioni.DataUltimoAggiornamentoAutomatico"

                        Case IndiceColonnaTabellaPostazioni.DIPARTIMENTO
                            StringaQuerySQL_internal &= ", Postazioni.Dipartimento"

                        Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE_MANAGER
                            StringaQuerySQL_internal &= ", Postazioni.SIDPostazioneManager"

                        Case IndiceColonnaTabellaPostazioni.MATRICOLA_AZIENDALE
                            StringaQuerySQL_internal &= ", Postazioni.MatricolaAziendale"

                        Case IndiceColonnaTabellaPostazioni.SWPUBLIC
                            StringaQuerySQL_internal &= ", Postazioni.SwPublic"
                        Case IndiceColonnaTabellaPostazioni.PREFISSO
                            StringaQuerySQL_internal &= ", Postazioni.Prefisso"

                        Case IndiceColonnaTabellaPostazioni.RUOLO
                            StringaQuerySQL_internal &= ", Postazioni.Ruolo"

                        Case IndiceColonnaTabellaPostazioni.DATA_SCADENZA_ELEMENTO
                            StringaQuerySQL_internal &= ", Postazioni.DataScadenzaElemento"

                        Case IndiceColonnaTabellaPostazioni.SW_POSTAZIONE_PREDEFINITA
                            StringaQuerySQL_internal &= ", Postazioni.SwPostazionePredefinita"

                        Case IndiceColonnaTabellaPostazioni.SIP

                            ' Index values with no Case here append nothing to the select list.
                            StringaQuerySQL_internal &= ", Postazioni.SIP"

                    End Select

                End If

            End If

        Next

        ' With distinct, every order-by field must be in the select list.
        If Me.SwSelectWithDistinct_internal AndAlso SwDescrizionePostazione Then
            ' Example: with distinct on and neither the workstation-description column nor the
            ' type column visible, the switch is still True. The description is appended last,
            ' after every column field, keeping the order clause valid under select distinct.
            StringaQuerySQL_internal &= ", Postazioni.DescrizionePostazione"
        End If

    End Sub

End Class
