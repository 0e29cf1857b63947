' Refreshes one row of the enterprise services grid from the database. The row's Tag supplies the
' organization and service keys, and the service key filters a query whose text comes from
' CaricaStringheSQLTabellaServiziEnterprise. The first returned record is unpacked into an
' OggettoServizioEnterprise350 and passed, with the row number, to
' AggiungiOModificaRigaTabellaServiziEnterprise. Fields are read through a running position that
' follows the grid's visible columns in display order, so the select list and the reading loop
' must describe the same columns in the same sequence. Connection or command errors are shown in a
' message box and leave the row unchanged.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports LanleRix.Interfaccia
Imports LanleRix.LXStrutturaDB
Imports LanleRix.Struttura
Imports LanleRix.StoredProcedures
Imports System.Xml.Serialization

Partial Public Class FormElencoServiziEnterpriseEreditato350
    Inherits FormElencoServiziEnterpriseEreditatoGenerico

    ''' <summary>
    ''' Row numbers outside 0 to Rows.Count - 1 are ignored without any message. Nothing is
    ''' returned. The only effect is the grid update done by
    ''' AggiungiOModificaRigaTabellaServiziEnterprise, and that happens only when the query returns
    ''' a record.
    ''' </summary>
    Public Sub LeggiRigaTabellaServiziEnterprise(ByVal NumeroRiga As Integer)

        Dim sqlConnection1 As SqlConnection
        Dim sqlCommand1 As SqlCommand
        Dim dmrLettura As SqlDataReader = Nothing
        Dim trovato As Boolean = False
        ' Position of the next reader field to consume. Every read advances it by one, including
        ' reads that fail inside the date/login catches, so the fields that follow stay aligned.
        Dim indiceCampoLetto As Integer = 0
        ' There is one flag per group of columns that share fields in the result. A group's fields
        ' are read at its first visible column and skipped for the rest. For example, if
        ' DESCRIZIONE_CENTRO_COSTO and DESCRIZIONE_CENTRO_SUB_COSTO are both visible, the three
        ' cost-centre keys are read once, at whichever of the two comes first.
        Dim swPrimaVolta0 As Boolean = True
        Dim swPrimaVolta1 As Boolean = True
        Dim swPrimaVolta2 As Boolean = True
        Dim swPrimaVolta3 As Boolean = True
        Dim swPrimaVolta4 As Boolean = True
        Dim swPrimaVolta5 As Boolean = True
        Dim PSE1 As PuntatoreOggettoServizioEnterprise
        Dim OSE As OggettoServizioEnterprise350

        If NumeroRiga >= 0 And NumeroRiga < GrigliaDatiVB.Rows.Count Then

            ' The Tag must hold a PuntatoreOggettoServizioEnterprise, and CType fails on any other
            ' object. Its two keys seed OSE. The organization key is overwritten later by the
            ' value read from the database.
            PSE1 = CType(GrigliaDatiVB.Rows(NumeroRiga).Tag, PuntatoreOggettoServizioEnterprise)
            OSE.SIDOrganizzazione = PSE1.SIDOrganizzazione
            OSE.SIDServizioEnterprise = PSE1.SIDServizioEnterprise

            ' This must run before the concatenation below, since it prepares the select, from and
            ' join text that the where clause is appended to.
            CaricaStringheSQLTabellaServiziEnterprise()

            ' The filter uses only the service key, and only the first record is read, so any
            ' further matching rows are ignored.
            StringaQuerySQL_internal = StringaQuerySQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & _
                                        " where SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise = @SIDServizioEnterprise"

            ' The connection string is built from the form's server and database names.
            sqlConnection1 = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                sqlConnection1.Open()
            Catch ex1 As Exception
                ' trovato is set on failure here, which skips the rest. The grid row keeps its old
                ' values and the error is shown in a message.
                trovato = True
                Dim MsgErrore As String = ex1.Message
                MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            ' This branch is skipped when Open failed, and no Close is attempted in that case.
            If Not trovato Then

                sqlCommand1 = New SqlCommand(StringaQuerySQL_internal, sqlConnection1)
                ' The key is passed as a command parameter rather than being written into the SQL
                ' text.
                sqlCommand1.Parameters.AddWithValue("@SIDServizioEnterprise", OSE.SIDServizioEnterprise)
                Try
                    dmrLettura = sqlCommand1.ExecuteReader()
                Catch ex1 As Exception
                    ' A failure here also skips the reading. The connection, already open, is then
                    ' closed in the Else branch below.
                    trovato = True
                    Dim MsgErrore As String = ex1.Message
                    MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not trovato Then
                    With dmrLettura
                        ' This Try has no Catch. A failing Get call, for instance on a NULL
                        ' outside the date/login pairs, leaves the method with the exception and
                        ' the grid row is not updated. Finally still closes the reader and the
                        ' connection.
                        Try
                        ' With no matching record nothing is passed on, and the grid row keeps its
                        ' current content.
                        If .HasRows Then
                            .Read()
                            swPrimaVolta0 = True
                            swPrimaVolta1 = True
                            swPrimaVolta2 = True
                            swPrimaVolta3 = True
                            swPrimaVolta5 = True
                            swPrimaVolta4 = True
                            indiceCampoLetto = 0

                            ' The first three fields are fixed and read whichever columns are
                            ' shown: organization key, organization description and service key.
                            OSE.SIDOrganizzazione = .GetGuid(indiceCampoLetto) : indiceCampoLetto += 1
                            OSE.DescrizioneOrganizzazione = .GetString(indiceCampoLetto).Trim : indiceCampoLetto += 1
                            OSE.SIDServizioEnterprise = .GetGuid(indiceCampoLetto) : indiceCampoLetto += 1

                            ' Walks the columns in display order. Hidden or unset positions
                            ' consume no field, so this assumes the query holds fields only for
                            ' visible columns, in this same order. Example: visible
                            ' DESCRIZIONE_SERVIZIO_ENTERPRISE, then SW_PUBLIC, then
                            ' DESCRIZIONE_GRUPPO_SUPPORTO reads a string at 3, a boolean at 4, and
                            ' three keys at 5, 6 and 7.
                            For i As Int16 = TabellaServiziEnterprise_internal.PRIMA_COLONNA To TabellaServiziEnterprise_internal.ULTIMA_COLONNA
                                If Not TabellaServiziEnterprise_internal.ColonnaPerOrdine(i) Is Nothing AndAlso _
                                    TabellaServiziEnterprise_internal.ColonnaPerOrdine(i).SwMostraColonna Then

                                    Select Case TabellaServiziEnterprise_internal.ColonnaPerOrdine(i).IndiceColonna

                                        ' No field is consumed for this column, because
                                        ' organization data was already read among the fixed
                                        ' fields.
                                        Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_ORGANIZZAZIONE
                                            ' nulla

                                        Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_GRUPPO_DI_SERVIZI
                                            ' For this description column only the related key is
                                            ' stored in OSE; no descriptive text is taken from the
                                            ' reader here.
                                            If swPrimaVolta0 Then
                                                swPrimaVolta0 = False
                                                OSE.SIDGruppoDiServizi = .GetGuid(indiceCampoLetto) : indiceCampoLetto += 1
                                            End If

                                        Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_SERVIZIO_ENTERPRISE
                                            OSE.DescrizioneServizioEnterprise = .GetString(indiceCampoLetto).Trim : indiceCampoLetto += 1

                                        Case IndiceColonnaTabellaServiziEnterprise.SW_PUBLIC
                                            OSE.SwPublic = .GetBoolean(indiceCampoLetto) : indiceCampoLetto += 1

                                        Case IndiceColonnaTabellaServiziEnterprise.ATTIVA_ASSISTENZA
                                            OSE.AttivaAssistenza = .GetBoolean(indiceCampoLetto) : indiceCampoLetto += 1

                                        Case IndiceColonnaTabellaServiziEnterprise.HEALTH
                                            ' GetByte needs the field to be a single-byte integer;
                                            ' any other type raises an exception.
                                            OSE.Health = .GetByte(indiceCampoLetto) : indiceCampoLetto += 1

                                        Case IndiceColonnaTabellaServiziEnterprise.HEALTH_THRESHOLD
                                            OSE.HealthThreshold = .GetByte(indiceCampoLetto) : indiceCampoLetto += 1

                                        Case IndiceColonnaTabellaServiziEnterprise.HEALTH_DESCRIPTION
                                            ' Unlike the other strings, this value is not trimmed.
                                            OSE.HealthDescription = .GetString(indiceCampoLetto).ToString : indiceCampoLetto += 1

                                        Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_POSTAZIONE_PROPRIETARIO
                                            OSE.SIDPostazioneProprietario = .GetGuid(indiceCampoLetto) : indiceCampoLetto += 1

                                        Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CENTRO_COSTO, _
                                             IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CENTRO_SUB_COSTO, _
                                             IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CENTRO_SUB_SUB_COSTO

                                            ' The cost-centre, sub-cost and sub-sub-cost keys sit
                                            ' in three consecutive fields and are read together.
                                            If swPrimaVolta1 Then
                                                swPrimaVolta1 = False
                                                OSE.SIDCentroCosto = .GetGuid(indiceCampoLetto) : indiceCampoLetto += 1
                                                OSE.SIDCentroSubCosto = .GetGuid(indiceCampoLetto) : indiceCampoLetto += 1
                                                OSE.SIDCentroSubSubCosto = .GetGuid(indiceCampoLetto) : indiceCampoLetto += 1
                                            End If

                                        Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO, _
                                             IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO, _
                                             IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_GRUPPO_SUPPORTO

                                            ' The two support-group type keys and the
                                            ' support-group key form one block of three
                                            ' consecutive fields.
                                            If swPrimaVolta2 Then
                                                swPrimaVolta2 = False
                                                OSE.SIDTipoGruppoSupporto1 = .GetGuid(indiceCampoLetto) : indiceCampoLetto += 1
                                                OSE.SIDTipoGruppoSupporto2 = .GetGuid(indiceCampoLetto) : indiceCampoLetto += 1
                                                OSE.SIDGruppoSupporto = .GetGuid(indiceCampoLetto) : indiceCampoLetto += 1
                                            End If

                                        Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FORNITORE_SUPPORTO, _
                                             IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CONTRATTO, _
                                             IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_PRIORITA, _
                                             IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_COPERTURA

                                            ' The supplier, contract, priority and coverage keys
                                            ' are read as one block of four fields.
                                            If swPrimaVolta3 Then
                                                swPrimaVolta3 = False
                                                OSE.SIDFornitoreSupporto = .GetGuid(indiceCampoLetto) : indiceCampoLetto += 1
                                                OSE.SIDContratto = .GetGuid(indiceCampoLetto) : indiceCampoLetto += 1
                                                OSE.SIDPriorità = .GetGuid(indiceCampoLetto) : indiceCampoLetto += 1
                                                OSE.SIDCopertura = .GetGuid(indiceCampoLetto) : indiceCampoLetto += 1
                                            End If

                                        Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FLAG1_SERVIZIO_ENTERPRISE
                                            OSE.SIDFlag1ServizioEnterprise = .GetGuid(indiceCampoLetto) : indiceCampoLetto += 1

                                        Case IndiceColonnaTabellaServiziEnterprise.NOTE_FLAG1_SERVIZIO_ENTERPRISE
                                            OSE.NoteFlag1ServizioEnterprise = .GetString(indiceCampoLetto).Trim : indiceCampoLetto += 1

                                        Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FLAG2_SERVIZIO_ENTERPRISE
                                            OSE.SIDFlag2ServizioEnterprise = .GetGuid(indiceCampoLetto) : indiceCampoLetto += 1

                                        Case IndiceColonnaTabellaServiziEnterprise.NOTE_FLAG2_SERVIZIO_ENTERPRISE
                                            OSE.NoteFlag2ServizioEnterprise = .GetString(indiceCampoLetto).Trim : indiceCampoLetto += 1

                                        Case IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FLAG3_SERVIZIO_ENTERPRISE
                                            OSE.SIDFlag3ServizioEnterprise = .GetGuid(indiceCampoLetto) : indiceCampoLetto += 1

                                        Case IndiceColonnaTabellaServiziEnterprise.NOTE_FLAG3_SERVIZIO_ENTERPRISE
                                            OSE.NoteFlag3ServizioEnterprise = .GetString(indiceCampoLetto).Trim : indiceCampoLetto += 1

                                        Case IndiceColonnaTabellaServiziEnterprise.NOTE
                                            OSE.Note = .GetString(indiceCampoLetto).Trim : indiceCampoLetto += 1

                                        Case IndiceColonnaTabellaServiziEnterprise.LOGIN_OPERATORE_MODIFICA, _
                                             IndiceColonnaTabellaServiziEnterprise.DATA_MODIFICA

                                            ' In the result the date comes before the login, even
                                            ' though the Case lists the login first. A NULL or
                                            ' unreadable date becomes DATA_DUMMY, and the position
                                            ' still advances.
                                            If swPrimaVolta4 Then
                                                swPrimaVolta4 = False
                                                Try
                                                    OSE.DataModifica = .GetDateTime(indiceCampoLetto) : indiceCampoLetto += 1
                                                Catch ex2 As Exception
                                                    OSE.DataModifica = DATA_DUMMY : indiceCampoLetto += 1
                                                End Try
                                                Try
                                                    OSE.LoginOperatoreModifica = .GetString(indiceCampoLetto).Trim : indiceCampoLetto += 1
                                                Catch ex2 As Exception
                                                    ' A missing login next to a real date gets the
                                                    ' placeholder text. With no date the login is left
                                                    ' as an empty string.
                                                    If OSE.DataModifica <> DATA_DUMMY Then
                                                        OSE.LoginOperatoreModifica = "---\---"
                                                    Else
                                                        OSE.LoginOperatoreModifica = ""
                                                    End If
                                                    ' The position advances here too, so a failed login
                                                    ' read does not shift the fields after it.
                                                    indiceCampoLetto += 1
                                                End Try
                                            End If

                                        Case IndiceColonnaTabellaServiziEnterprise.LOGIN_OPERATORE_CREAZIONE, _
                                             IndiceColonnaTabellaServiziEnterprise.DATA_CREAZIONE

                                            ' Creation data follows the same date-then-login
                                            ' pattern, with the same fallbacks.
                                            If swPrimaVolta5 Then
                                                swPrimaVolta5 = False
                                                Try
                                                    OSE.DataCreazione = .GetDateTime(indiceCampoLetto) : indiceCampoLetto += 1
                                                Catch ex2 As Exception
                                                    OSE.DataCreazione = DATA_DUMMY : indiceCampoLetto += 1
                                                End Try
                                                Try
                                                    OSE.LoginOperatoreCreazione = .GetString(indiceCampoLetto).Trim : indiceCampoLetto += 1
                                                Catch ex2 As Exception
                                                    If OSE.DataCreazione <> DATA_DUMMY Then
                                                        OSE.LoginOperatoreCreazione = "---\---"
                                                    Else
                                                        OSE.LoginOperatoreCreazione = ""
                                                    End If
                                                    indiceCampoLetto += 1
                                                End Try
                                            End If

                                    End Select

                                End If

                            Next

                            ' Only the three fixed fields and those belonging to visible columns
                            ' are assigned in OSE before it is handed on with the row number.
                            Call AggiungiOModificaRigaTabellaServiziEnterprise(NumeroRiga, OSE)

                        End If
                        Finally
                        ' This runs on success, when no rows are returned, and on exceptions from
                        ' the reading. It closes the reader before the connection.
                        .Close()
                        sqlConnection1.Close()
                        End Try
                    End With
                Else
                    ' This is reached when ExecuteReader failed. No reader exists, so only the
                    ' connection is closed.
                    sqlConnection1.Close()
                End If
            End If

        End If

    End Sub

End Class
