' Resolves names read during an import into database identifiers for coverage types, suppliers and
' support groups, and creates the record when none exists yet. All three functions follow the same
' path: a blank name goes straight to GUID_SISTEMA, otherwise a parameterised SELECT on a private
' connection looks the name up. If nothing is found, a stored procedure is called through an SP
' instance and the same SELECT runs again to fetch the new identifier. The identifier goes back
' through a ByRef argument, and the Boolean result says whether the caller can use it. Each
' failure shows a message box and writes an error line through ScriviRigaLog for the row being
' imported.
Imports System.Data.OleDb
Imports System.Drawing.Text
Imports LanleRix.ExtensionsMetodi
Imports LanleRix.TypeOperation
Imports LanleRix.StoredProcedures

Partial Public Class FormCaricamentoDatiTabellaLogEreditato300
    Inherits FormMDIChildGenerico

#Region "Procedure di importazione"

#Region "Procedure di Creazione dati master"

    ''' <summary>
    ''' Looks up a coverage by organisation, contract and description, and creates it if it is
    ''' missing. The result is True only when Copertura has been set, either to GUID_SISTEMA or to a
    ''' SIDCopertura read from ContrattiTipiCopertura. On any False return, Copertura keeps whatever
    ''' value the caller passed in. The caller must check the result before using the identifier.
    ''' </summary>
    Public Function CreaAggiornaCopertura(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByVal Contratto As Guid, ByVal NomeContratto As String, ByRef Copertura As Guid, ByVal NomeCopertura As String) As Boolean
        Dim OKSIDCopertura As Boolean = False
        Dim ConnessioneLocale As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing
        Dim ErrTxt As String
        Dim Errore As Boolean = False
        Dim CodiceErrore As String = ""
        Dim Estremi As String = ""
        Dim CommString As String = ""


        Dim SP As LanleRix.StoredProcedures.SP
        ' The SP object runs the creation procedure and also builds the connection string for the
        ' local lookups, so both work against the same server and database.
        SP = New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' A blank or whitespace-only name, such as "   ", trims to "" and maps to GUID_SISTEMA
        ' with no database access. It returns True, so an empty cell in the import never fails.
        If Trim(NomeCopertura) = "" Then
            Copertura = GUID_SISTEMA
            OKSIDCopertura = True
        Else

            ' This connection belongs to this call only and is disposed before the method returns,
            ' so nothing is shared between the three functions.
            ConnessioneLocale = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            ' An open failure is not raised to the caller. It sets Errore, so the reader is
            ' skipped and the message is shown in the final "Errore lettura" branch.
            Try
                ConnessioneLocale.Open()
            Catch ex As Exception
                Errore = True
                CodiceErrore = ex.Message
            End Try


            ' The lookup key is the triple organisation, contract and description, so the same
            ' description can exist under different contracts. Values are passed as parameters,
            ' not concatenated into the text.
            CommString = "Select SIDCopertura"
            CommString += " from ContrattiTipiCopertura"
            CommString += " where SIDOrganizzazione = @SIDOrganizzazione"
            CommString += "   and SIDContratto = @SIDContratto"
            CommString += "   and DescrizioneCopertura = @DescrizioneCopertura"
            ' The command is built even when the open has failed. The guard below keeps it from
            ' running in that case.
            Comando = New SqlClient.SqlCommand(CommString, ConnessioneLocale)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Comando.Parameters.AddWithValue("@SIDContratto", Contratto)
            Comando.Parameters.AddWithValue("@DescrizioneCopertura", NomeCopertura)

            If Errore = False Then
                Try
                    Lettore = Comando.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    CodiceErrore = ex.Message
                End Try
            End If


            ' When HasRows is True, only the first row is read. If several rows share the same
            ' key, the one the server returns first wins, because there is no ORDER BY.
            If Not Errore Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        Copertura = .GetGuid(0)
                        OKSIDCopertura = True
                    End If
                    ' The reader has to be closed before the same connection can run the stored
                    ' procedure path and the second SELECT. SqlClient allows only one open reader
                    ' per connection by default.
                    .Close()
                End With

                ' Reaching here with the flag still False means the lookup ran without error but
                ' found no row, so the coverage must be created.
                If Not OKSIDCopertura Then
                    'Creo il record
                    Estremi = My.Resources.Creazione_copertura & " " & NomeOrganizzazione & "\" & NomeContratto & "\" & NomeCopertura & "."
                    ' The creation is logged as an info line for the current import row before the
                    ' procedure runs, so the log shows the attempt even if the procedure then
                    ' fails.
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Estremi)

                    ' The procedure does not hand back the new identifier here. The code instead
                    ' re-queries with the same key afterwards to obtain it.
                    SP.SPCoperturaCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, GUID_NULLO, Contratto, GUID_NULLO, NomeCopertura, False)

                    ' After a procedure error, no re-query is done and the result stays False.
                    If SP.ErroreProcedura Then
                        'Impossibile effetuare la registrazione del log per errore procedura
                        GrigliaDatiVB.AutoResizeColumns()
                        ' The message box is modal and stops the import until the user closes it.
                        ' DoEvents then lets the form repaint before the log line is written.
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SP.DescrizioneErrore)
                    Else
                        ' A fresh command with the same text and parameters re-runs the lookup.
                        ' For example, a missing "Gold" coverage is created by the procedure and
                        ' then found here, so the method returns True.
                        Comando = New SqlClient.SqlCommand(CommString, ConnessioneLocale)
                        Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
                        Comando.Parameters.AddWithValue("@SIDContratto", Contratto)
                        Comando.Parameters.AddWithValue("@DescrizioneCopertura", NomeCopertura)

                        Try
                            Lettore = Comando.ExecuteReader()
                        Catch ex As Exception
                            Errore = True
                            CodiceErrore = ex.Message
                        End Try


                        If Not Errore Then
                            With Lettore
                                ' Finding no row after a successful procedure call means the
                                ' created record does not match the lookup key. This is reported
                                ' as a read error on ContrattiTipiCopertura and the method returns
                                ' False.
                                If .HasRows Then
                                    .Read()
                                    Copertura = .GetGuid(0)
                                    OKSIDCopertura = True
                                Else
                                    'Errore in return della SP.
                                    Estremi = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " " & "ContrattiTipiCopertura"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(Estremi, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Estremi)
                                End If
                                .Close()
                            End With
                        Else
                            'Errore lettura dopo inserimento
                            Estremi = CodiceErrore
                            ' This branch covers an exception thrown by the second ExecuteReader.
                            ' Its message is shown and logged as-is.
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(Estremi, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Estremi)
                        End If
                    End If
                End If
            Else
                'Errore lettura
                Estremi = CodiceErrore
                ' This branch covers a failed connection open or a failed first query.
                ' CodiceErrore holds the exception message from whichever step failed first.
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(Estremi, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Estremi)
            End If
            ' The connection is disposed on every non-blank path, whether it succeeded or failed.
            ' Any reader that was opened has already been closed.
            ConnessioneLocale.Dispose()

        End If

        ' True means Copertura holds a usable identifier. False means the error has already been
        ' shown and logged for RigaCorrente.
        Return OKSIDCopertura
    End Function

    ''' <summary>
    ''' Same pattern as the coverage function, but it works on the Fornitori table. A supplier is
    ''' identified by organisation and description only, with no contract. Fornitore is written only
    ''' on a True return.
    ''' </summary>
    Public Function CreaAggiornaFornitore(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByRef Fornitore As Guid, ByVal NomeFornitore As String) As Boolean
        Dim OKSIDFornitore As Boolean = False
        Dim ConnessioneLocale As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing
        Dim ErrTxt As String
        Dim Errore As Boolean = False
        Dim CodiceErrore As String = ""
        Dim Estremi As String = ""
        Dim CommString As String = ""


        Dim SP As LanleRix.StoredProcedures.SP
        SP = New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' A blank supplier name resolves to GUID_SISTEMA and returns True without opening a
        ' connection.
        If Trim(NomeFornitore) = "" Then
            Fornitore = GUID_SISTEMA
            OKSIDFornitore = True
        Else

            ConnessioneLocale = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ConnessioneLocale.Open()
            Catch ex As Exception
                Errore = True
                CodiceErrore = ex.Message
            End Try


            ' The query is keyed by organisation plus description. The same name under two
            ' organisations gives two separate suppliers.
            CommString = "Select SIDFornitore"
            CommString += " from Fornitori"
            CommString += " where SIDOrganizzazione = @SIDOrganizzazione"
            CommString += "   and DescrizioneFornitore = @DescrizioneFornitore"
            Comando = New SqlClient.SqlCommand(CommString, ConnessioneLocale)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Comando.Parameters.AddWithValue("@DescrizioneFornitore", NomeFornitore)

            If Errore = False Then
                Try
                    Lettore = Comando.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    CodiceErrore = ex.Message
                End Try
            End If


            If Not Errore Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        Fornitore = .GetGuid(0)
                        OKSIDFornitore = True
                    End If
                    ' The reader is closed before the creation and the second query, which reuse
                    ' ConnessioneLocale.
                    .Close()
                End With

                If Not OKSIDFornitore Then
                    'Creo il record
                    Estremi = My.Resources.Creazione_fornitore & " " & NomeOrganizzazione & "\" & NomeFornitore & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Estremi)

                    ' The supplier procedure is called with the name and a run of empty strings
                    ' for its other fields. Only the name and organisation come from the import.
                    SP.SPFornitoreCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, GUID_NULLO, NomeFornitore, False, "", "", "", "", "", "", "", "")

                    If SP.ErroreProcedura Then
                        'Impossibile effetuare la registrazione del log per errore procedura
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SP.DescrizioneErrore)
                    Else
                        ' The lookup is rebuilt with the same parameters to read the SIDFornitore
                        ' the procedure has just created.
                        Comando = New SqlClient.SqlCommand(CommString, ConnessioneLocale)
                        Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
                        Comando.Parameters.AddWithValue("@DescrizioneFornitore", NomeFornitore)

                        Try
                            Lettore = Comando.ExecuteReader()
                        Catch ex As Exception
                            Errore = True
                            CodiceErrore = ex.Message
                        End Try


                        If Not Errore Then
                            With Lettore
                                ' If the new supplier is still not found, the failure is reported
                                ' against the Fornitori table and OKSIDFornitore stays False.
                                If .HasRows Then
                                    .Read()
                                    Fornitore = .GetGuid(0)
                                    OKSIDFornitore = True
                                Else
                                    'Errore in return della SP.
                                    Estremi = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " " & "Fornitori"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(Estremi, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Estremi)
                                End If
                                .Close()
                            End With
                        Else
                            'Errore lettura dopo inserimento
                            Estremi = CodiceErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(Estremi, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Estremi)
                        End If
                    End If
                End If
            Else
                'Errore lettura
                Estremi = CodiceErrore
                ' This reports either a failed open or a failed first query, using the stored
                ' exception message.
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(Estremi, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Estremi)
            End If
            ConnessioneLocale.Dispose()

        End If

        ' When the result is False, Fornitore is left as the caller supplied it.
        Return OKSIDFornitore
    End Function

    ''' <summary>
    ''' Resolves a support group by organisation and description in GruppiSupporto and creates it
    ''' when it is missing. It follows the same lookup, create and re-read sequence as the supplier
    ''' function.
    ''' </summary>
    Public Function CreaAggiornaGruppoSupporto(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByRef GruppoSupporto As Guid, ByVal NomeGruppoSupporto As String) As Boolean
        Dim OKGruppoSupporto As Boolean = False
        Dim ConnessioneLocale As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing
        Dim ErrTxt As String
        Dim Errore As Boolean = False
        Dim CodiceErrore As String = ""
        Dim Estremi As String = ""
        Dim CommString As String = ""


        Dim SP As LanleRix.StoredProcedures.SP
        SP = New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' A blank group name becomes GUID_SISTEMA and returns True immediately.
        If Trim(NomeGruppoSupporto) = "" Then
            GruppoSupporto = GUID_SISTEMA
            OKGruppoSupporto = True
        Else

            ConnessioneLocale = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ConnessioneLocale.Open()
            Catch ex As Exception
                Errore = True
                CodiceErrore = ex.Message
            End Try


            ' The group is matched by organisation and description only, in the same way as
            ' suppliers.
            CommString = "Select SIDGruppoSupporto"
            CommString += " from GruppiSupporto"
            CommString += " where SIDOrganizzazione = @SIDOrganizzazione"
            CommString += "   and DescrizioneGruppoSupporto = @DescrizioneGruppoSupporto"
            Comando = New SqlClient.SqlCommand(CommString, ConnessioneLocale)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Comando.Parameters.AddWithValue("@DescrizioneGruppoSupporto", NomeGruppoSupporto)

            If Errore = False Then
                Try
                    Lettore = Comando.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    CodiceErrore = ex.Message
                End Try
            End If


            If Not Errore Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        GruppoSupporto = .GetGuid(0)
                        OKGruppoSupporto = True
                    End If
                    ' The reader is closed here so the same connection can serve the re-query
                    ' after creation.
                    .Close()
                End With

                If Not OKGruppoSupporto Then
                    'Creo il record
                    Estremi = My.Resources.Creazione_fornitore & " " & NomeOrganizzazione & "\" & NomeGruppoSupporto & "."
                    ' The info line for the current row is written before the creation procedure
                    ' runs.
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Estremi)

                    ' The group is created with only organisation and name taken from the import.
                    ' The remaining identifier arguments are GUID_NULLO and the text arguments are
                    ' empty strings.
                    SP.SPGruppoSupportoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, GUID_NULLO, GUID_NULLO, GUID_NULLO, NomeGruppoSupporto, False, "", "", "")

                    If SP.ErroreProcedura Then
                        'Impossibile effetuare la registrazione del log per errore procedura
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SP.DescrizioneErrore)
                    Else
                        ' Re-runs the lookup to pick up the SIDGruppoSupporto of the group just
                        ' created.
                        Comando = New SqlClient.SqlCommand(CommString, ConnessioneLocale)
                        Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
                        Comando.Parameters.AddWithValue("@DescrizioneGruppoSupporto", NomeGruppoSupporto)

                        Try
                            Lettore = Comando.ExecuteReader()
                        Catch ex As Exception
                            Errore = True
                            CodiceErrore = ex.Message
                        End Try


                        If Not Errore Then
                            With Lettore
                                ' No row at this point is reported as a read error on
                                ' GruppiSupporto, and the result stays False.
                                If .HasRows Then
                                    .Read()
                                    GruppoSupporto = .GetGuid(0)
                                    OKGruppoSupporto = True
                                Else
                                    'Errore in return della SP.
                                    Estremi = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " " & "GruppiSupporto"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(Estremi, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Estremi)
                                End If
                                .Close()
                            End With
                        Else
                            'Errore lettura dopo inserimento
                            Estremi = CodiceErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(Estremi, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Estremi)
                        End If
                    End If
                End If
            Else
                'Errore lettura
                Estremi = CodiceErrore
                ' This covers both a failed open and a failed first query, and shows the exception
                ' message that was saved.
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(Estremi, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Estremi)
            End If
            ConnessioneLocale.Dispose()

        End If

        ' True only when GruppoSupporto holds GUID_SISTEMA or an identifier read from
        ' GruppiSupporto.
        Return OKGruppoSupporto
    End Function

#End Region

#End Region

End Class
