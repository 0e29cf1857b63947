' Each method resolves a named record for the current input row to its identifier: a sub cost
' centre, a sub-sub cost centre, a contract, a contract priority type or a contract coverage type.
' If the record does not exist, the method creates it through a create-or-modify procedure. Every
' method follows the same path. It first checks a shortcut case that returns GUID_SISTEMA, then
' opens a connection and runs a SELECT on organization, parent ids and description. If no row
' comes back, it logs an info line, calls the procedure and reruns the same SELECT to read the new
' id. Failures are shown in a message box and written as error lines for RigaCorrente, and the
' Boolean result is True only when the ByRef id was set. Parent ids are inputs: the sub-sub lookup
' needs the id produced by the sub cost lookup, and the priority and coverage lookups need the id
' produced by CreaAggiornaContratto.
Imports System.Data.SqlClient
Imports LanleRix.ModuloInizio
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms

Partial Public Class FormCaricamentoDatiTabellaLogEreditato250
    Inherits FormMDIChildGenerico


#Region " Public Functions "

    ''' <summary>
    ''' Finds the sub cost centre named NomeSubcosto under Organizzazione and Costo, creating it if
    ''' absent, and returns its id in SubCosto. On every failure path SubCosto is not assigned, so
    ''' it keeps the caller's value, and the error has already been shown and logged.
    ''' </summary>
    Public Function CreaAggiornaCentroSubCosto(ByVal RigaCorrente As Integer, _
                                               ByVal Organizzazione As Guid, _
                                               ByVal NomeOrganizzazione As String, _
                                               ByVal Costo As Guid, _
                                               ByVal NomeCosto As String, _
                                               ByRef SubCosto As Guid, _
                                               ByVal NomeSubcosto As String) As Boolean

        ' ok is set to True only where the output id is assigned, so it also acts as the found
        ' flag that decides whether creation is attempted.
        Dim ok As Boolean = False

        Dim oSqlConnection As SqlConnection
        Dim oSqlCommand As SqlCommand
        Dim oSqlDataReader As SqlDataReader = Nothing

        ' VarErrore and TestoErrore carry a connection or query exception forward instead of
        ' letting it propagate, so later steps are skipped and the message is reported in one
        ' place.
        Dim VarErrore As Boolean = False
        Dim TestoErrore As String = ""

        Dim sComando As String = ""

        Dim DescrizioneErrore As String = ""

        ' oSP builds the connection string, escapes text for the query and runs the create
        ' procedures; after each procedure call, ErroreProcedura and DescrizioneErrore report the
        ' outcome.
        Dim oSP As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' When Costo is GUID_SISTEMA the database is not touched. The output becomes GUID_SISTEMA
        ' and the call succeeds, whatever NomeSubcosto holds.
        If Costo = GUID_SISTEMA Then

            SubCosto = GUID_SISTEMA
            ok = True

        Else

            oSqlConnection = New SqlConnection(oSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            ' A failure to open is recorded, not raised. The query is still built but not
            ' executed, and the outer Else reports TestoErrore.
            Try
                oSqlConnection.Open()
            Catch objException As Exception
                VarErrore = True
                TestoErrore = objException.Message
            End Try


            ' The query text stays in sComando because it is run a second time after creation, to
            ' read back the id the procedure stored. Ids are embedded as text, and the description
            ' passes through FormattaStringaPerQuerySQL before being quoted.
            sComando = "Select SIDCentroSubCosto"
            sComando = sComando + " from CentriSubCosto"
            sComando = sComando + " where SIDOrganizzazione = '" + Organizzazione.ToString + "'"
            sComando = sComando + "   and SIDCentroCosto = '" + Costo.ToString + "'"
            sComando = sComando + "   and DescrizioneCentroSubCosto = '" + oSP.FormattaStringaPerQuerySQL(NomeSubcosto) + "'"

            oSqlCommand = New SqlCommand(sComando, oSqlConnection)

            If VarErrore = False Then
                Try
                    oSqlDataReader = oSqlCommand.ExecuteReader()
                Catch objException As Exception
                    VarErrore = True
                    TestoErrore = objException.Message
                End Try
            End If

            If Not VarErrore Then

                With oSqlDataReader

                    ' Only the first returned row is read. If several rows share the description,
                    ' whichever the server returns first supplies the id.
                    If .HasRows Then

                        .Read()

                        SubCosto = .GetGuid(0)
                        ok = True

                    End If

                    ' The reader is closed before the same connection runs another command below,
                    ' since a SqlConnection allows only one open reader at a time unless MARS is
                    ' enabled.
                    .Close()

                End With

                ' Nothing matched, so the creation is logged as info before it is attempted.
                ' Example: organization "Org", cost "C1" and sub cost "S1" give the resource text
                ' followed by " Org\C1\S1.".
                If Not ok Then

                    DescrizioneErrore = My.Resources.Creazione_centro_di_sub_costo + " " + NomeOrganizzazione + "\" + NomeCosto + "\" + NomeSubcosto + "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, DescrizioneErrore)

                    ' The procedure is chosen by database version: below 3.5.0 the older
                    ' SPSubCostoCreaOModifica is called, otherwise SPCentroSubCostoCreaOModifica
                    ' with its extra Boolean arguments. GUID_NULLO goes in the slot after Costo,
                    ' and the id is then obtained by query, not from the procedure.
                    If VersioneDataBase_internal < New Version(3, 5, 0) Then
                        oSP.SPSubCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, Organizzazione, Costo, GUID_NULLO, NomeSubcosto)
                    Else
                        oSP.SPCentroSubCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Costo, GUID_NULLO, NomeSubcosto, False)
                    End If

                    ' A procedure error is shown and logged, and ok stays False, so the caller
                    ' receives False.
                    If oSP.ErroreProcedura Then

                        ' This sequence recurs in every error path: the grid columns are resized,
                        ' the modal box is shown, DoEvents lets the form repaint, and then the
                        ' error line is logged.
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(oSP.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                        Application.DoEvents()

                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, oSP.DescrizioneErrore)

                    Else

                        ' A new command with the unchanged text rereads the table. The connection
                        ' is still open because only the earlier reader was closed.
                        oSqlCommand = New SqlCommand(sComando, oSqlConnection)

                        Try
                            oSqlDataReader = oSqlCommand.ExecuteReader()
                        Catch objException As Exception
                            VarErrore = True
                            TestoErrore = objException.Message
                        End Try

                        If Not VarErrore Then

                            With oSqlDataReader

                                ' An empty result here means the procedure reported success but no
                                ' row matches the name, which this method treats as a read error
                                ' for the row.
                                If .HasRows Then

                                    .Read()

                                    SubCosto = .GetGuid(0)
                                    ok = True

                                Else

                                    DescrizioneErrore = My.Resources.Impossibile_proseguire + ". " + My.Resources.Errore_durante_la_lettura_della_tabella + " CentriSubCosto"

                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                    Application.DoEvents()

                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneErrore)

                                End If

                                .Close()

                            End With

                        Else

                            ' The second query threw, so its exception message is both shown and
                            ' logged.
                            DescrizioneErrore = TestoErrore

                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                            Application.DoEvents()

                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneErrore)

                        End If

                    End If

                End If

            Else

                ' Reached when opening the connection or running the first query threw. The
                ' exception message is the only detail reported.
                DescrizioneErrore = TestoErrore

                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                Application.DoEvents()

                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneErrore)

            End If

            ' Close is called on every path inside this branch, including after a failed Open.
            oSqlConnection.Close()

        End If

        ' True only when SubCosto was found, created and reread, or set to GUID_SISTEMA.
        Return ok

    End Function

    ''' <summary>
    ''' Performs the same lookup-or-create one level down. It finds NomeSubSubCosto under the
    ''' already resolved organization, cost and sub cost ids and returns its id in SubSubCosto.
    ''' </summary>
    Public Function CreaAggiornaCentroSubSubCosto(ByVal RigaCorrente As Integer, _
                                                  ByVal Organizzazione As Guid, _
                                                  ByVal NomeOrganizzazione As String, _
                                                  ByVal Costo As Guid, _
                                                  ByVal NomeCosto As String, _
                                                  ByVal SubCosto As Guid, _
                                                  ByVal NomeSubcosto As String, _
                                                  ByRef SubSubCosto As Guid, _
                                                  ByVal NomeSubSubCosto As String) As Boolean

        Dim ok As Boolean = False

        Dim oSqlConnection As SqlConnection
        Dim oSqlCommand As SqlCommand
        Dim oSqlDataReader As SqlDataReader = Nothing

        Dim VarErrore As Boolean = False
        Dim TestoErrore As String = ""

        Dim sComando As String = ""

        Dim DescrizioneErrore As String = ""

        Dim oSP As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' The shortcut tests Costo, the same condition as the sub cost lookup, so a GUID_SISTEMA
        ' cost centre gives GUID_SISTEMA at both levels and SubCosto is not examined.
        If Costo = GUID_SISTEMA Then

            SubSubCosto = GUID_SISTEMA
            ok = True

        Else

            ' An Open failure is stored in VarErrore, so the reader below is not created and the
            ' final Else reports the message.
            oSqlConnection = New SqlConnection(oSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                oSqlConnection.Open()
            Catch objException As Exception
                VarErrore = True
                TestoErrore = objException.Message
            End Try


            ' A row matches only when all four values agree: organization, cost, sub cost and
            ' description.
            sComando = "Select SIDCentroSubSubCosto"
            sComando = sComando + " from CentriSubSubCosto"
            sComando = sComando + " where SIDOrganizzazione = '" + Organizzazione.ToString + "'"
            sComando = sComando + "   and SIDCentroCosto = '" + Costo.ToString + "'"
            sComando = sComando + "   and SIDCentroSubCosto = '" + SubCosto.ToString + "'"
            sComando = sComando + "   and DescrizioneCentroSubSubCosto = '" + oSP.FormattaStringaPerQuerySQL(NomeSubSubCosto) + "'"

            oSqlCommand = New SqlCommand(sComando, oSqlConnection)

            If VarErrore = False Then
                Try
                    oSqlDataReader = oSqlCommand.ExecuteReader()
                Catch objException As Exception
                    VarErrore = True
                    TestoErrore = objException.Message
                End Try
            End If

            If Not VarErrore Then

                With oSqlDataReader

                    ' Only the first row is used, and ok becomes True here, which skips the
                    ' creation block.
                    If .HasRows Then

                        .Read()

                        SubSubCosto = .GetGuid(0)
                        ok = True

                    End If

                    ' The reader must be closed before the connection can run the creation check's
                    ' second command.
                    .Close()

                End With

                If Not ok Then

                    ' The log text includes the whole path. Example: "Org", "C1", "S1" and "SS1"
                    ' give the resource text followed by " Org\C1\S1\SS1.".
                    DescrizioneErrore = My.Resources.Creazione_centro_di_sub_sub_costo + " " + NomeOrganizzazione + "\" + NomeCosto + "\" + NomeSubcosto + "\" + NomeSubSubCosto + "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, DescrizioneErrore)

                    ' Databases below version 3.5.0 use SPSubSubCostoCreaOModifica. Newer ones use
                    ' SPCentroSubSubCostoCreaOModifica, which takes an extra False before
                    ' Organizzazione and after the name.
                    If VersioneDataBase_internal < New Version(3, 5, 0) Then
                        oSP.SPSubSubCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, Organizzazione, Costo, SubCosto, GUID_NULLO, NomeSubSubCosto)
                    Else
                        oSP.SPCentroSubSubCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Costo, SubCosto, GUID_NULLO, NomeSubSubCosto, False)
                    End If

                    ' On a procedure error ok stays False and SubSubCosto is left as passed in.
                    If oSP.ErroreProcedura Then

                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(oSP.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                        Application.DoEvents()

                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, oSP.DescrizioneErrore)

                    Else

                        ' The same sComando is reused, so the reread uses exactly the criteria
                        ' that found nothing the first time.
                        oSqlCommand = New SqlCommand(sComando, oSqlConnection)

                        Try
                            oSqlDataReader = oSqlCommand.ExecuteReader()
                        Catch objException As Exception
                            VarErrore = True
                            TestoErrore = objException.Message
                        End Try

                        If Not VarErrore Then

                            With oSqlDataReader

                                ' A row now proves the creation took effect; its first column is
                                ' the new id.
                                If .HasRows Then

                                    .Read()

                                    SubSubCosto = .GetGuid(0)
                                    ok = True

                                Else

                                    ' The procedure succeeded but the reread found nothing; the
                                    ' table name is appended to the generic read-error text.
                                    DescrizioneErrore = My.Resources.Impossibile_proseguire + ". " + My.Resources.Errore_durante_la_lettura_della_tabella + " CentriSubSubCosto"

                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                    Application.DoEvents()

                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneErrore)

                                End If

                                .Close()

                            End With

                        Else

                            ' The reread query itself threw; its message is shown and logged.
                            DescrizioneErrore = TestoErrore

                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                            Application.DoEvents()

                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneErrore)

                        End If

                    End If

                End If

            Else

                ' Reports an error from opening the connection or from the first query.
                DescrizioneErrore = TestoErrore

                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                Application.DoEvents()

                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneErrore)

            End If

            ' The connection is closed whichever branch ran after it was created.
            oSqlConnection.Close()

        End If

        ' False means an error was already shown to the user and written to the log for this row.
        Return ok

    End Function

    ''' <summary>
    ''' Resolves a contract by its description within an organization, creating it with default
    ''' settings if absent, and returns its id in Contratto. Both description parameters are used
    ''' verbatim in the log text.
    ''' </summary>
    Public Function CreaAggiornaContratto(ByVal RigaCorrente As Integer, _
                                          ByVal Organizzazione As Guid, _
                                          ByVal DescrizioneOrganizzazioneSulFileDiInput As String, _
                                          ByRef Contratto As Guid, _
                                          ByVal DescrizioneContrattoSulFileDiInput As String) As Boolean

        Dim ok As Boolean = False

        Dim oSqlConnection As SqlConnection
        Dim oSqlCommand As SqlCommand
        Dim oSqlDataReader As SqlDataReader = Nothing

        Dim VarErrore As Boolean = False
        Dim TestoErrore As String = ""

        Dim sComando As String = ""

        Dim DescrizioneErrore As String = ""

        Dim oSP As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' A contract name that is empty or only spaces means no contract. Example: "   " trims to
        ' "", so Contratto becomes GUID_SISTEMA and True is returned without opening a connection.
        If Trim(DescrizioneContrattoSulFileDiInput) = "" Then

            Contratto = GUID_SISTEMA
            ok = True

        Else

            ' The open error, if any, is held in TestoErrore until the final Else.
            oSqlConnection = New SqlConnection(oSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                oSqlConnection.Open()
            Catch objException As Exception
                VarErrore = True
                TestoErrore = objException.Message
            End Try


            ' Contracts are matched on organization and description only, with no parent id.
            sComando = "Select SIDContratto"
            sComando = sComando + " from Contratti"
            sComando = sComando + " where SIDOrganizzazione = '" + Organizzazione.ToString + "'"
            sComando = sComando + "   and DescrizioneContratto = '" + oSP.FormattaStringaPerQuerySQL(DescrizioneContrattoSulFileDiInput) + "'"

            oSqlCommand = New SqlCommand(sComando, oSqlConnection)

            If VarErrore = False Then
                Try
                    oSqlDataReader = oSqlCommand.ExecuteReader()
                Catch objException As Exception
                    VarErrore = True
                    TestoErrore = objException.Message
                End Try
            End If

            If Not VarErrore Then

                With oSqlDataReader

                    ' The first matching row supplies the id, and a found contract is returned
                    ' unchanged without calling the procedure.
                    If .HasRows Then

                        .Read()

                        Contratto = .GetGuid(0)
                        ok = True

                    End If

                    .Close()

                End With

                ' Example log text for organization "Org" and contract "K1": the resource text
                ' followed by " Org\K1.".
                If Not ok Then

                    DescrizioneErrore = My.Resources.Creazione_contratto + " " + DescrizioneOrganizzazioneSulFileDiInput + "\" + DescrizioneContrattoSulFileDiInput + "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, DescrizioneErrore)

                    ' Unlike the cost centre methods, this call has no version branch. GUID_NULLO
                    ' fills both Guid slots after Organizzazione and DATA_DUMMY fills the date.
                    ' Zeros, False and empty strings fill the other settings, and the last two
                    ' arguments pass the default priority and coverage names from the resources.
                    oSP.SPContrattoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, GUID_NULLO, GUID_NULLO, DescrizioneContrattoSulFileDiInput, False, _
                                                 0, DATA_DUMMY, 0, 0, False, False, False, False, _
                                                 0, False, 0, False, False, 0, False, 0, _
                                                 False, False, _
                                                 "", _
                                                 "", _
                                                 False, False, _
                                                 "", _
                                                 "", _
                                                 False, False, _
                                                 "", _
                                                 "", _
                                                 False, False, _
                                                 "", _
                                                 "", _
                                                 False, False, "", "", "", "", False, False, "", "", "", "", False, False, "", "", False, False, "", "", "", "", "", My.Resources.Priorità_predefinita, My.Resources.Copertura_predefinita)

                    ' If the procedure fails, Contratto is not assigned and the method returns
                    ' False.
                    If oSP.ErroreProcedura Then

                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(oSP.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                        Application.DoEvents()

                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, oSP.DescrizioneErrore)

                    Else

                        ' The contract is reread with the original query to obtain the id the
                        ' procedure stored.
                        oSqlCommand = New SqlCommand(sComando, oSqlConnection)

                        Try
                            oSqlDataReader = oSqlCommand.ExecuteReader()
                        Catch objException As Exception
                            VarErrore = True
                            TestoErrore = objException.Message
                        End Try

                        If Not VarErrore Then

                            With oSqlDataReader

                                ' A row confirms the creation, and its first column becomes the
                                ' returned Contratto.
                                If .HasRows Then

                                    .Read()

                                    Contratto = .GetGuid(0)
                                    ok = True

                                Else

                                    ' If no row exists after a reported success, the row cannot
                                    ' proceed, and the message names the Contratti table.
                                    DescrizioneErrore = My.Resources.Impossibile_proseguire + ". " + My.Resources.Errore_durante_la_lettura_della_tabella + " Contratti"

                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                    Application.DoEvents()

                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneErrore)

                                End If

                                .Close()

                            End With

                        Else

                            ' The reread threw; its exception text is used as the message.
                            DescrizioneErrore = TestoErrore

                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                            Application.DoEvents()

                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneErrore)

                        End If

                    End If

                End If

            Else

                ' Covers errors from opening the connection and from the first query alike.
                DescrizioneErrore = TestoErrore

                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                Application.DoEvents()

                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneErrore)

            End If

            ' Closed here on every path that created a connection.
            oSqlConnection.Close()

        End If

        ' True for a blank name, a found contract or a created and reread one.
        Return ok

    End Function

    ''' <summary>
    ''' Resolves a priority type that belongs to an already resolved contract, creating it if
    ''' absent, and returns its id in Priorità.
    ''' </summary>
    Public Function CreaAggiornaPriorità(ByVal RigaCorrente As Integer, _
                                         ByVal Organizzazione As Guid, _
                                         ByVal NomeOrganizzazione As String, _
                                         ByVal Contratto As Guid, _
                                         ByVal NomeContratto As String, _
                         ByRef Priorità As Guid, _
                         ByVal NomePriorità As String) As Boolean

        Dim ok As Boolean = False

        Dim oSqlConnection As SqlConnection
        Dim oSqlCommand As SqlCommand
        Dim oSqlDataReader As SqlDataReader = Nothing

        Dim VarErrore As Boolean = False
        Dim TestoErrore As String = ""

        Dim sComando As String = ""

        Dim DescrizioneErrore As String = ""

        Dim oSP As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)


        ' Only the priority name is tested: a blank name gives GUID_SISTEMA. A non-blank name is
        ' looked up even when Contratto itself is GUID_SISTEMA.
        If Trim(NomePriorità) = "" Then

            Priorità = GUID_SISTEMA
            ok = True

        Else

            ' A failed Open sets VarErrore, which skips the query and leads to the error report at
            ' the end.
            oSqlConnection = New SqlConnection(oSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                oSqlConnection.Open()
            Catch objException As Exception
                VarErrore = True
                TestoErrore = objException.Message
            End Try


            ' Priority types are keyed by organization, contract and description.
            sComando = "Select SIDPriorità"
            sComando = sComando + " from ContrattiTipiPriorità"
            sComando = sComando + " where SIDOrganizzazione = '" + Organizzazione.ToString + "'"
            sComando = sComando + "   and SIDContratto = '" + Contratto.ToString + "'"
            sComando = sComando + "   and DescrizionePriorità = '" + oSP.FormattaStringaPerQuerySQL(NomePriorità) + "'"

            oSqlCommand = New SqlCommand(sComando, oSqlConnection)

            If VarErrore = False Then
                Try
                    oSqlDataReader = oSqlCommand.ExecuteReader()
                Catch objException As Exception
                    VarErrore = True
                    TestoErrore = objException.Message
                End Try
            End If

            If Not VarErrore Then

                With oSqlDataReader

                    ' The first matching row's id is returned, and creation is skipped.
                    If .HasRows Then

                        .Read()

                        Priorità = .GetGuid(0)
                        ok = True

                    End If

                    .Close()

                End With

                ' Example log text for "Org", "K1" and "Alta": the resource text followed by "
                ' Org\K1\Alta.".
                If Not ok Then

                    DescrizioneErrore = My.Resources.Creazione_priorità + " " + NomeOrganizzazione + "\" + NomeContratto + "\" + NomePriorità + "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, DescrizioneErrore)


                    ' A single procedure serves every database version. GUID_NULLO fills the Guid
                    ' slots before and after Contratto, followed by the name, False and three
                    ' zeros.
                    oSP.SPPrioritàCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, GUID_NULLO, Contratto, GUID_NULLO, NomePriorità, False, 0, 0, 0)

                    ' A procedure failure leaves Priorità unassigned and ok False.
                    If oSP.ErroreProcedura Then

                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(oSP.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                        Application.DoEvents()

                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, oSP.DescrizioneErrore)

                    Else

                        ' The same query text is run again on the still-open connection.
                        oSqlCommand = New SqlCommand(sComando, oSqlConnection)

                        Try
                            oSqlDataReader = oSqlCommand.ExecuteReader()
                        Catch objException As Exception
                            VarErrore = True
                            TestoErrore = objException.Message
                        End Try

                        If Not VarErrore Then

                            With oSqlDataReader

                                ' Finding the row now gives the id the procedure stored.
                                If .HasRows Then

                                    .Read()

                                    Priorità = .GetGuid(0)
                                    ok = True

                                Else

                                    ' The procedure succeeded but no row matches, so the message
                                    ' names the ContrattiTipiPriorità table.
                                    DescrizioneErrore = My.Resources.Impossibile_proseguire + ". " + My.Resources.Errore_durante_la_lettura_della_tabella + " ContrattiTipiPriorità"

                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                    Application.DoEvents()

                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneErrore)

                                End If

                                .Close()

                            End With

                        Else

                            ' The reread threw, so its message is reported.
                            DescrizioneErrore = TestoErrore

                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                            Application.DoEvents()

                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneErrore)

                        End If


                    End If

                End If

            Else

                ' The connection could not be opened or the first query threw.
                DescrizioneErrore = TestoErrore

                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                Application.DoEvents()

                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneErrore)

            End If

            ' The connection is closed after every outcome in this branch.
            oSqlConnection.Close()

        End If

        ' False always comes with a message box and an error log line for RigaCorrente.
        Return ok

    End Function

    ''' <summary>
    ''' Resolves a coverage type of an already resolved contract, creating it if absent, and returns
    ''' its id in Copertura. It mirrors CreaAggiornaPriorità against ContrattiTipiCopertura.
    ''' </summary>
    Public Function CreaAggiornaCopertura(ByVal RigaCorrente As Integer, _
                                          ByVal Organizzazione As Guid, _
                                          ByVal NomeOrganizzazione As String, _
                                          ByVal Contratto As Guid, _
                                          ByVal NomeContratto As String, _
                                          ByRef Copertura As Guid, _
                                          ByVal NomeCopertura As String) As Boolean

        Dim ok As Boolean = False

        Dim oSqlConnection As SqlConnection
        Dim oSqlCommand As SqlCommand
        Dim oSqlDataReader As SqlDataReader = Nothing

        Dim VarErrore As Boolean = False
        Dim TestoErrore As String = ""

        Dim sComando As String = ""

        Dim DescrizioneErrore As String = ""

        Dim oSP As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)


        ' A blank or all-space coverage name yields GUID_SISTEMA and success without any query,
        ' whatever Contratto holds.
        If Trim(NomeCopertura) = "" Then

            Copertura = GUID_SISTEMA
            ok = True

        Else

            ' An Open error is recorded here and reported by the final Else.
            oSqlConnection = New SqlConnection(oSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                oSqlConnection.Open()
            Catch objException As Exception
                VarErrore = True
                TestoErrore = objException.Message
            End Try


            ' Coverage types are keyed by organization, contract and description.
            sComando = "Select SIDCopertura"
            sComando = sComando + " from ContrattiTipiCopertura"
            sComando = sComando + " where SIDOrganizzazione = '" + Organizzazione.ToString + "'"
            sComando = sComando + "   and SIDContratto = '" + Contratto.ToString + "'"
            sComando = sComando + "   and DescrizioneCopertura = '" + oSP.FormattaStringaPerQuerySQL(NomeCopertura) + "'"

            oSqlCommand = New SqlCommand(sComando, oSqlConnection)

            If VarErrore = False Then
                Try
                    oSqlDataReader = oSqlCommand.ExecuteReader()
                Catch objException As Exception
                    VarErrore = True
                    TestoErrore = objException.Message
                End Try
            End If

            If Not VarErrore Then

                With oSqlDataReader

                    ' An existing coverage's id is taken from the first row, and creation is
                    ' skipped.
                    If .HasRows Then

                        .Read()

                        Copertura = .GetGuid(0)
                        ok = True

                    End If

                    .Close()

                End With

                ' Example log text for "Org", "K1" and "Base": the resource text followed by "
                ' Org\K1\Base.".
                If Not ok Then

                    DescrizioneErrore = My.Resources.Creazione_copertura + " " + NomeOrganizzazione + "\" + NomeContratto + "\" + NomeCopertura + "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, DescrizioneErrore)


                    ' There is no version branch. GUID_NULLO fills the Guid slots around
                    ' Contratto, and the trailing False follows the name.
                    oSP.SPCoperturaCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, GUID_NULLO, Contratto, GUID_NULLO, NomeCopertura, False)

                    ' On a procedure error Copertura is unchanged and False is returned.
                    If oSP.ErroreProcedura Then

                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(oSP.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                        Application.DoEvents()

                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, oSP.DescrizioneErrore)

                    Else

                        ' The reread uses the same text as the first lookup so the new row is
                        ' found by the same criteria.
                        oSqlCommand = New SqlCommand(sComando, oSqlConnection)

                        Try
                            oSqlDataReader = oSqlCommand.ExecuteReader()
                        Catch objException As Exception
                            VarErrore = True
                            TestoErrore = objException.Message
                        End Try

                        If Not VarErrore Then

                            With oSqlDataReader

                                ' A row confirms the creation and supplies the returned id.
                                If .HasRows Then

                                    .Read()

                                    Copertura = .GetGuid(0)
                                    ok = True

                                Else

                                    ' The procedure succeeded but the reread found nothing, so the
                                    ' message names ContrattiTipiCopertura.
                                    DescrizioneErrore = My.Resources.Impossibile_proseguire + ". " + My.Resources.Errore_durante_la_lettura_della_tabella + " ContrattiTipiCopertura"

                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                    Application.DoEvents()

                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneErrore)

                                End If

                                .Close()

                            End With

                        Else

                            ' The reread query threw; its text is shown and logged.
                            DescrizioneErrore = TestoErrore

                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                            Application.DoEvents()

                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneErrore)

                        End If


                    End If

                End If

            Else

                ' Reports an error from opening the connection or running the first query.
                DescrizioneErrore = TestoErrore

                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                Application.DoEvents()

                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneErrore)

            End If

            ' The connection is closed after every outcome in this branch.
            oSqlConnection.Close()

        End If

        ' True only when Copertura holds a found, newly created or GUID_SISTEMA id.
        Return ok

    End Function

#End Region

End Class
