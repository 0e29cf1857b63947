' Turns descriptions from an input row into database keys for three levels of cost centre, for
' contracts and for contract priorities, creating records that do not exist yet. Each function
' returns ModuloInizio.GUID_SISTEMA at once for a blank description or a system parent; otherwise
' it looks the record up by organization, parent keys and description, and if none is found it
' logs an info row, calls a create-or-modify stored procedure and runs the lookup again to get the
' new key. Parent keys must be resolved first, because child lookups filter on them. Failures go
' to a message box and to the log row RigaCorrente.
#Region " Imports "

Imports System.Data.SqlClient

#End Region

Partial Public Class FormCaricamentoDatiTabellaLogEreditato301
    Inherits FormMDIChildGenerico

#Region " Funzioni "

#Region " Centro Costo singolo o con subcosto "

    ''' <summary>
    ''' Finds the key of the cost centre named NomeCosto in Organizzazione, creating the cost centre
    ''' if it is absent, and returns the key through Costo. The result is True only when a key was
    ''' set: either GUID_SISTEMA for a blank name, or a key read from CentriCosto. On any failure
    ''' the result is False and Costo keeps whatever value the caller passed in, so callers must
    ''' test the result before they use Costo.
    ''' </summary>
    Public Function CreaAggiornaCentroCosto(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByRef Costo As Guid, ByVal NomeCosto As String) As Boolean
        Dim Fatto As Boolean = False
        Dim CnCercaTabella As SqlClient.SqlConnection
        Dim CmCercaTabella As SqlClient.SqlCommand
        Dim RdCercaTabella As SqlClient.SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim StringaSQL As String = ""
        Dim StringaErrore As String = ""

        ' One SP object builds the connection string and also makes the creation call; its
        ' ErroreProcedura and DescrizioneErrore are read after that call.
        Dim SPTabella As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' Se la descrizione del centro di costo è vuota allora associo al contratto il centro 
        '  SUBCOSTO di sistema 
        If Trim(NomeCosto) = "" Then
            ' A name that is empty or only spaces skips the database entirely. Trim of Nothing
            ' also yields an empty string, so a Nothing name lands here too. Example: NomeCosto "
            ' " gives Costo = GUID_SISTEMA and a result of True.
            Costo = ModuloInizio.GUID_SISTEMA
            Fatto = True
            Return (Fatto)
        End If

        '*****************************************************************
        '*****************************************************************
        ' CENTRO COSTO 
        '*****************************************************************
        '*****************************************************************
        CnCercaTabella = New SqlClient.SqlConnection(SPTabella.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ' A failed Open is not thrown to the caller. It sets Errore, which skips the query and
            ' sends control to the final error branch, where the exception message is shown and
            ' logged.
            CnCercaTabella.Open()
        Catch ExErrore As Exception
            Errore = True
            MessaggioErrore = ExErrore.Message
        End Try

        ' The lookup matches on organization and exact description. There is no ORDER BY, so if
        ' two rows share that description, the row the server returns first supplies the key. The
        ' same SQL text is reused for the reread after creation.
        StringaSQL = "Select SIDCentroCosto"
        StringaSQL &= " from CentriCosto"
        StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
        StringaSQL &= "   and DescrizioneCentroCosto = @DescrizioneCentroCosto"

        CmCercaTabella = New SqlClient.SqlCommand(StringaSQL, CnCercaTabella)
        CmCercaTabella.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
        ' If(…, "") turns a Nothing description into an empty string, so the parameter always
        ' carries a value.
        CmCercaTabella.Parameters.AddWithValue("@DescrizioneCentroCosto", If(NomeCosto, ""))
        If Errore = False Then
            Try
                RdCercaTabella = CmCercaTabella.ExecuteReader
            Catch ExErrore As Exception
                Errore = True
                MessaggioErrore = ExErrore.Message
            End Try
        End If
        If Not Errore Then
            With RdCercaTabella
                ' HasRows is checked before Read. An empty result therefore leaves Fatto False and
                ' Costo untouched, and that sends control into the creation branch below.
                If .HasRows Then
                    .Read()

                    ' Memorizzo il codice ereditato del contratto che ho appena caricato... mi servirà
                    '   per collegare ad esso la commessa
                    Costo = .GetGuid(0)
                    Fatto = True
                End If
                ' The reader must be closed here because the reread after creation opens a new
                ' reader on the same connection. SqlConnection allows only one open reader at a
                ' time unless multiple active result sets are enabled.
                .Close()
            End With

            '****************************************************************
            '****************************************************************
            ' INSERIMENTO COSTO
            '****************************************************************
            '****************************************************************
            If Not Fatto Then 'se non ho trovato la tabella la creo
                ' StringaErrore holds an info message here, not an error: the resource text
                ' followed by the path. For example, organization Nord and cost Vendite give
                ' "<text> Nord\Vendite.".
                StringaErrore = My.Resources.Resources.Creazione_centro_di_costo & " " & NomeOrganizzazione & "\" & NomeCosto & "."
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, StringaErrore)

                ' The creation procedure depends on the database version: below 3.5.0 the older
                ' SPCostoCreaOModifica is used, otherwise SPCentroCostoCreaOModifica with its
                ' extra Boolean arguments. Example: 3.4.9 takes the first branch, while 3.5.0 or
                ' 3.6.0 take the second. With System.Version, a two-part value such as 3.5
                ' compares below 3.5.0, because its missing build part counts as -1.
                If VersioneDataBase_internal < New Version(3, 5, 0) Then
                    ' ModuloInizio.GUID_NULLO is passed in place of a cost-centre key. The key of
                    ' the new row is not taken from this call; it is read back by the repeated
                    ' lookup below.
                    SPTabella.SPCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, Organizzazione, ModuloInizio.GUID_NULLO, NomeCosto)
                Else
                    SPTabella.SPCentroCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, _
                   False, Organizzazione, ModuloInizio.GUID_NULLO, NomeCosto, False)
                End If


                ' If the procedure fails, nothing is reread and Fatto stays False. The columns of
                ' GrigliaDatiVB are resized before the modal message box appears, and the
                ' procedure's own description is logged as an error for this row.
                If SPTabella.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(SPTabella.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    ' DoEvents lets the form handle pending messages, such as repainting after the
                    ' dialog closes, before the log row is written. Every error branch below uses
                    ' the same order.
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SPTabella.DescrizioneErrore)
                Else 'Se non mi ha dato errore in creazione rileggo

                    ' A fresh command with the same SQL and parameters runs on the still-open
                    ' connection. A row found now supplies Costo and sets Fatto.
                    CmCercaTabella = New SqlClient.SqlCommand(StringaSQL, CnCercaTabella)
                    CmCercaTabella.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
                    CmCercaTabella.Parameters.AddWithValue("@DescrizioneCentroCosto", If(NomeCosto, ""))
                    Try
                        RdCercaTabella = CmCercaTabella.ExecuteReader
                    Catch ExErrore As Exception
                        Errore = True
                        MessaggioErrore = ExErrore.Message
                    End Try
                    If Not Errore Then
                        With RdCercaTabella
                            If .HasRows Then
                                .Read()
                                Costo = .GetGuid(0)
                                Fatto = True
                            Else
                                ' Reached when the procedure reported success but the lookup still
                                ' finds no row. This is logged as an error and the function
                                ' returns False.
                                StringaErrore = My.Resources.Resources.Impossibile_proseguire & ". " & My.Resources.Resources.Errore_durante_la_lettura_della_tabella & " CentriCosto"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                Application.DoEvents()

                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaErrore)
                            End If
                            .Close()
                        End With

                    Else
                        ' Errore here can only come from the reread's ExecuteReader, since the
                        ' open and the first query had to succeed for control to reach this
                        ' branch.
                        StringaErrore = MessaggioErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                        Application.DoEvents()

                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaErrore)

                    End If
                End If
            End If

        Else
            ' Reached when Open or the first ExecuteReader failed; MessaggioErrore holds that
            ' exception's message.
            StringaErrore = MessaggioErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            Application.DoEvents()

            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaErrore)

        End If


        ' Every path past the early exit reaches this Close, including the path where Open failed.
        CnCercaTabella.Close()

        Return (Fatto)
    End Function

    ''' <summary>
    ''' Follows the same pattern as CreaAggiornaCentroCosto, one level down: finds or creates the
    ''' sub-cost named NomeSubcosto under the cost centre Costo and returns its key through
    ''' SubCosto. Costo must already be resolved, normally by CreaAggiornaCentroCosto, because it is
    ''' both a lookup filter and the parent passed to creation. NomeCosto is used only in the info
    ''' log text.
    ''' </summary>
    Public Function CreaAggiornaCentroSubCosto(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByVal Costo As Guid, ByVal NomeCosto As String, ByRef SubCosto As Guid, ByVal NomeSubcosto As String) As Boolean
        Dim Fatto As Boolean = False
        Dim CnCercaTabella As SqlClient.SqlConnection
        Dim CmCercaTabella As SqlClient.SqlCommand
        Dim RdCercaTabella As SqlClient.SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim StringaSQL As String = ""
        Dim StringaErrore As String = ""

        Dim SPTabella As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' There is no blank-name check at this level; the short-circuit depends on the parent
        ' instead. A system cost centre yields a system sub-cost, whatever NomeSubcosto holds.
        ' Under a real cost centre, a blank NomeSubcosto is looked up as that blank description
        ' and, if no row matches, is passed as such to the creation procedure.
        If Costo = ModuloInizio.GUID_SISTEMA Then
            '  Se il costo è di sistema allora non riporto nessun subcosto e restituisco il subcosto
            '      di sistema
            SubCosto = ModuloInizio.GUID_SISTEMA
            Fatto = True
            Return (Fatto)
        End If

        '*****************************************************************
        '*****************************************************************
        ' CENTRO SUBCOSTO 
        '*****************************************************************
        '*****************************************************************
        CnCercaTabella = New SqlClient.SqlConnection(SPTabella.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            CnCercaTabella.Open()
        Catch ExErrore As Exception
            Errore = True
            MessaggioErrore = ExErrore.Message
        End Try

        ' The sub-cost is identified by organization, parent cost centre and description. Equal
        ' descriptions under different cost centres therefore resolve to different rows.
        StringaSQL = "Select SIDCentroSubCosto"
        StringaSQL &= " from CentriSubCosto"
        StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
        StringaSQL &= "   and SIDCentroCosto = @SIDCentroCosto"
        StringaSQL &= "   and DescrizioneCentroSubCosto = @DescrizioneCentroSubCosto"

        CmCercaTabella = New SqlClient.SqlCommand(StringaSQL, CnCercaTabella)
        CmCercaTabella.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
        CmCercaTabella.Parameters.AddWithValue("@SIDCentroCosto", Costo)
        CmCercaTabella.Parameters.AddWithValue("@DescrizioneCentroSubCosto", If(NomeSubcosto, ""))
        If Errore = False Then
            Try
                RdCercaTabella = CmCercaTabella.ExecuteReader
            Catch ExErrore As Exception
                Errore = True
                MessaggioErrore = ExErrore.Message
            End Try
        End If
        If Not Errore Then
            With RdCercaTabella
                If .HasRows Then
                    .Read()

                    ' Memorizzo il codice ereditato del contratto che ho appena caricato... mi servirà
                    '   per collegare ad esso la commessa
                    SubCosto = .GetGuid(0)
                    Fatto = True
                End If
                .Close()
            End With

            '****************************************************************
            '****************************************************************
            ' INSERIMENTO SUBCOSTO
            '****************************************************************
            '****************************************************************
            If Not Fatto Then

                ' se non ho trovato la tabella la creo
                StringaErrore = My.Resources.Resources.Creazione_centro_di_sub_costo & " " & NomeOrganizzazione & "\" & NomeCosto & "\" & NomeSubcosto & "."
                ' Example of the info text: Nord, Vendite and Italia give "<text>
                ' Nord\Vendite\Italia.".
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, StringaErrore)

                ' Same version split as for cost centres: below 3.5.0 SPSubCostoCreaOModifica is
                ' used, otherwise SPCentroSubCostoCreaOModifica. Both receive the organization and
                ' the parent Costo, with GUID_NULLO where the new sub-cost's key would go.
                If VersioneDataBase_internal < New Version(3, 5, 0) Then
                    ' invoco la creazione delle tabelle
                    SPTabella.SPSubCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, Organizzazione, _
                                                   Costo, ModuloInizio.GUID_NULLO, NomeSubcosto)
                Else
                    SPTabella.SPCentroSubCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, _
                   False, Organizzazione, Costo, ModuloInizio.GUID_NULLO, NomeSubcosto, False)
                End If

                If SPTabella.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(SPTabella.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SPTabella.DescrizioneErrore)
                Else  'Se non mi ha dato errore in creazione rileggo
                    ' The reread reuses StringaSQL and all three filters, so the new row is found
                    ' only if it matches Organizzazione, Costo and the description exactly.
                    ' Otherwise the branch below reports a read error on CentriSubCosto.
                    CmCercaTabella = New SqlClient.SqlCommand(StringaSQL, CnCercaTabella)
                    CmCercaTabella.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
                    CmCercaTabella.Parameters.AddWithValue("@SIDCentroCosto", Costo)
                    CmCercaTabella.Parameters.AddWithValue("@DescrizioneCentroSubCosto", If(NomeSubcosto, ""))
                    Try
                        RdCercaTabella = CmCercaTabella.ExecuteReader
                    Catch ExErrore As Exception
                        Errore = True
                        MessaggioErrore = ExErrore.Message
                    End Try
                    If Not Errore Then
                        With RdCercaTabella
                            If .HasRows Then
                                .Read()
                                SubCosto = .GetGuid(0)
                                Fatto = True
                            Else
                                StringaErrore = My.Resources.Resources.Impossibile_proseguire & ". " & My.Resources.Resources.Errore_durante_la_lettura_della_tabella & " CentriSubCosto"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                Application.DoEvents()

                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaErrore)
                            End If
                            .Close()
                        End With
                    Else
                        StringaErrore = MessaggioErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                        Application.DoEvents()

                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaErrore)
                    End If
                End If
            End If
        Else
            StringaErrore = MessaggioErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            Application.DoEvents()

            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaErrore)

        End If

        CnCercaTabella.Close()

        ' False is returned after any reported failure, leaving SubCosto as the caller passed it.
        Return (Fatto)
    End Function

    ''' <summary>
    ''' Third level of the same pattern: finds or creates the sub-sub-cost named NomeSubSubCosto
    ''' under Costo and SubCosto, and returns its key through SubSubCosto. Both parent keys must
    ''' already be resolved. NomeCosto and NomeSubcosto serve only the info log text.
    ''' </summary>
    Public Function CreaAggiornaCentroSubSubCosto(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByVal Costo As Guid, ByVal NomeCosto As String, ByVal SubCosto As Guid, ByVal NomeSubcosto As String, ByRef SubSubCosto As Guid, ByVal NomeSubSubCosto As String) As Boolean
        Dim Fatto As Boolean = False
        Dim CnCercaTabella As SqlClient.SqlConnection
        Dim CmCercaTabella As SqlClient.SqlCommand
        Dim RdCercaTabella As SqlClient.SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim StringaSQL As String = ""
        Dim StringaErrore As String = ""

        Dim SPTabella As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' The short-circuit tests Costo: with a system cost centre the result is GUID_SISTEMA
        ' whatever SubCosto and the name hold. CreaAggiornaCentroSubCosto returns GUID_SISTEMA in
        ' that same case, so a chain started from a system cost centre yields system keys at all
        ' three levels.
        If Costo = ModuloInizio.GUID_SISTEMA Then
            '  Se il costo è di sistema allora non riporto nessun subcosto e restituisco il subcosto
            '      di sistema
            SubSubCosto = ModuloInizio.GUID_SISTEMA
            Fatto = True
            Return (Fatto)
        End If

        '*****************************************************************
        '*****************************************************************
        ' CENTRO SUBSUBCOSTO 
        '*****************************************************************
        '*****************************************************************
        CnCercaTabella = New SqlClient.SqlConnection(SPTabella.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            CnCercaTabella.Open()
        Catch ExErrore As Exception
            Errore = True
            MessaggioErrore = ExErrore.Message
        End Try

        ' The lookup filters on organization, both parent keys and description. All four must
        ' match for an existing row to be reused.
        StringaSQL = "Select SIDCentroSubSubCosto"
        StringaSQL &= " from CentriSubSubCosto"
        StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
        StringaSQL &= "   and SIDCentroCosto = @SIDCentroCosto"
        StringaSQL &= "   and SIDCentroSubCosto = @SIDCentroSubCosto"
        StringaSQL &= "   and DescrizioneCentroSubSubCosto = @DescrizioneCentroSubSubCosto"

        CmCercaTabella = New SqlClient.SqlCommand(StringaSQL, CnCercaTabella)
        CmCercaTabella.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
        CmCercaTabella.Parameters.AddWithValue("@SIDCentroCosto", Costo)
        CmCercaTabella.Parameters.AddWithValue("@SIDCentroSubCosto", SubCosto)
        CmCercaTabella.Parameters.AddWithValue("@DescrizioneCentroSubSubCosto", If(NomeSubSubCosto, ""))
        If Errore = False Then
            Try
                RdCercaTabella = CmCercaTabella.ExecuteReader
            Catch ExErrore As Exception
                Errore = True
                MessaggioErrore = ExErrore.Message
            End Try
        End If
        If Not Errore Then
            With RdCercaTabella
                If .HasRows Then
                    .Read()

                    ' Memorizzo il codice ereditato del contratto che ho appena caricato... mi servirà
                    '   per collegare ad esso la commessa
                    SubSubCosto = .GetGuid(0)
                    Fatto = True
                End If
                .Close()
            End With

            '****************************************************************
            '****************************************************************
            ' INSERIMENTO SUBSUBCOSTO
            '****************************************************************
            '****************************************************************
            If Not Fatto Then

                ' se non ho trovato la tabella la creo
                StringaErrore = My.Resources.Resources.Creazione_centro_di_sub_sub_costo & " " & NomeOrganizzazione & "\" & NomeCosto & "\" & NomeSubcosto & "\" & NomeSubSubCosto & "."
                ' The info text joins all four names, e.g. "<text> Nord\Vendite\Italia\Milano.".
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, StringaErrore)

                ' Version split as above: below 3.5.0 SPSubSubCostoCreaOModifica is used,
                ' otherwise SPCentroSubSubCostoCreaOModifica with the two extra Boolean arguments.
                ' Both receive Costo and SubCosto as parents.
                If VersioneDataBase_internal < New Version(3, 5, 0) Then
                    ' invoco la creazione delle tabelle
                    SPTabella.SPSubSubCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, Organizzazione, _
                                                  Costo, SubCosto, ModuloInizio.GUID_NULLO, NomeSubSubCosto)
                Else
                    SPTabella.SPCentroSubSubCostoCreaOModifica(NomeServer_internal, NomeDataBase_internal, _
                                                             False, Organizzazione, Costo, SubCosto, ModuloInizio.GUID_NULLO, NomeSubSubCosto, False)
                End If


                If SPTabella.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(SPTabella.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SPTabella.DescrizioneErrore)
                Else 'Se non mi ha dato errore in creazione rileggo
                    ' The reread repeats all four filters. If the procedure succeeded but no row
                    ' matches, this is reported as a read error on CentriSubSubCosto.
                    CmCercaTabella = New SqlClient.SqlCommand(StringaSQL, CnCercaTabella)
                    CmCercaTabella.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
                    CmCercaTabella.Parameters.AddWithValue("@SIDCentroCosto", Costo)
                    CmCercaTabella.Parameters.AddWithValue("@SIDCentroSubCosto", SubCosto)
                    CmCercaTabella.Parameters.AddWithValue("@DescrizioneCentroSubSubCosto", If(NomeSubSubCosto, ""))
                    Try
                        RdCercaTabella = CmCercaTabella.ExecuteReader
                    Catch ExErrore As Exception
                        Errore = True
                        MessaggioErrore = ExErrore.Message
                    End Try
                    If Not Errore Then
                        With RdCercaTabella
                            If .HasRows Then
                                .Read()
                                SubSubCosto = .GetGuid(0)
                                Fatto = True
                            Else
                                StringaErrore = My.Resources.Resources.Impossibile_proseguire & ". " & My.Resources.Resources.Errore_durante_la_lettura_della_tabella & " CentriSubSubCosto"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                Application.DoEvents()

                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaErrore)
                            End If
                            .Close()
                        End With
                    Else

                        StringaErrore = MessaggioErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                        Application.DoEvents()

                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaErrore)
                    End If
                End If
            End If
        Else

            StringaErrore = MessaggioErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            Application.DoEvents()

            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaErrore)

        End If

        CnCercaTabella.Close()
        ' The result is True only when a sub-sub-cost key was found or created and read back.
        Return (Fatto)
    End Function

#End Region


#Region " Contratto "

    ''' <summary>
    ''' Finds or creates the contract described as DescrizioneContrattoSulFileDiInput in
    ''' Organizzazione and returns its key through Contratto. The result is True only when a key was
    ''' set. This key is the parent that CreaAggiornaPriorità needs. The organization description is
    ''' used only in the info log text.
    ''' </summary>
    Public Function CreaAggiornaContratto(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal DescrizioneOrganizzazioneSulFileDiInput As String, ByRef Contratto As Guid, ByVal DescrizioneContrattoSulFileDiInput As String) As Boolean
        Dim Fatto As Boolean = False
        Dim CnCercaTabella As SqlClient.SqlConnection
        Dim CmCercaTabella As SqlClient.SqlCommand
        Dim RdCercaTabella As SqlClient.SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim StringaSQL As String = ""
        Dim StringaErrore As String = ""

        Dim SPTabella As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)


        ' Se la descrizione del contratto è vuota allora associo al fornitore il contratto 
        '  di sistema 
        If Trim(DescrizioneContrattoSulFileDiInput) = "" Then
            ' A blank or Nothing contract description maps to GUID_SISTEMA without any database
            ' access.
            Contratto = ModuloInizio.GUID_SISTEMA
            Fatto = True
            Return (Fatto)
        End If

        '*****************************************************************
        '*****************************************************************
        ' CONTRATTO
        '*****************************************************************
        '*****************************************************************
        CnCercaTabella = New SqlClient.SqlConnection(SPTabella.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            CnCercaTabella.Open()
        Catch ExErrore As Exception
            Errore = True
            MessaggioErrore = ExErrore.Message
        End Try

        ' Contracts are matched on organization and exact description only.
        StringaSQL = "Select SIDContratto"
        StringaSQL &= " from Contratti"
        StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
        StringaSQL &= "   and DescrizioneContratto = @DescrizioneContratto"

        CmCercaTabella = New SqlClient.SqlCommand(StringaSQL, CnCercaTabella)
        CmCercaTabella.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
        CmCercaTabella.Parameters.AddWithValue("@DescrizioneContratto", If(DescrizioneContrattoSulFileDiInput, ""))
        If Errore = False Then
            Try
                RdCercaTabella = CmCercaTabella.ExecuteReader
            Catch ExErrore As Exception
                Errore = True
                MessaggioErrore = ExErrore.Message
            End Try
        End If
        If Not Errore Then
            With RdCercaTabella
                If .HasRows Then
                    .Read()

                    ' Memorizzo il codice ereditato del contratto che ho appena caricato... mi servirà
                    '   per collegare ad esso la commessa
                    Contratto = .GetGuid(0)
                    Fatto = True
                End If
                .Close()
            End With

            If Not Fatto Then

                StringaErrore = My.Resources.Resources.Creazione_contratto & " " & DescrizioneOrganizzazioneSulFileDiInput & "\" & DescrizioneContrattoSulFileDiInput & "."
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, StringaErrore)
                ' Creation is not split by database version. Only the organization and the
                ' description carry input values. GUID_NULLO fills the two Guid positions after
                ' the organization, the other contract attributes get literal values (False, 0,
                ' empty strings, DATA_DUMMY), and the last two texts come from the resources
                ' Priorità_predefinita and Copertura_predefinita. The arguments are positional, so
                ' any change to the procedure's parameters means checking every literal here.
                SPTabella.SPContrattoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, _
                                                   DescrizioneContrattoSulFileDiInput, False, 0, ModuloInizio.DATA_DUMMY, 0, 0, False, False, False, False, 0, False, 0, False, False, 0, False, 0, _
                                                   False, False, "", "", False, False, "", "", False, False, "", "", False, False, "", "", False, False, "", "", _
                                                   "", "", False, False, "", "", "", "", False, False, "", "", False, False, "", "", "", _
                                                   "", "", My.Resources.Resources.Priorità_predefinita, My.Resources.Resources.Copertura_predefinita)

                If SPTabella.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(SPTabella.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SPTabella.DescrizioneErrore)
                Else
                    ' The new contract's key comes from running the same lookup again, not from
                    ' the procedure call.
                    CmCercaTabella = New SqlClient.SqlCommand(StringaSQL, CnCercaTabella)
                    CmCercaTabella.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
                    CmCercaTabella.Parameters.AddWithValue("@DescrizioneContratto", If(DescrizioneContrattoSulFileDiInput, ""))
                    Try
                        RdCercaTabella = CmCercaTabella.ExecuteReader
                    Catch ExErrore As Exception
                        Errore = True
                        MessaggioErrore = ExErrore.Message
                    End Try
                    If Not Errore Then
                        With RdCercaTabella
                            If .HasRows Then
                                .Read()
                                Contratto = .GetGuid(0)
                                Fatto = True
                            Else
                                ' Reached when the procedure reported success but no Contratti row
                                ' matches the description.
                                StringaErrore = My.Resources.Resources.Impossibile_proseguire & ". " & My.Resources.Resources.Errore_durante_la_lettura_della_tabella & " Contratti"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaErrore)
                            End If
                            .Close()
                        End With

                    Else
                        StringaErrore = MessaggioErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                        Application.DoEvents()

                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaErrore)
                    End If
                End If
            End If

        Else

            StringaErrore = MessaggioErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            Application.DoEvents()

            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaErrore)
        End If

        CnCercaTabella.Close()
        ' The result is False after any failure, with Contratto left as the caller passed it.
        Return (Fatto)
    End Function

    ''' <summary>
    ''' Finds or creates the priority named NomePriorità for the contract Contratto and returns its
    ''' key through Priorità. Contratto is both a filter and a creation argument, so it must already
    ''' be resolved, normally by CreaAggiornaContratto. NomeOrganizzazione and NomeContratto serve
    ''' only the info log text.
    ''' </summary>
    Public Function CreaAggiornaPriorità(ByVal RigaCorrente As Integer, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByVal Contratto As Guid, ByVal NomeContratto As String, ByRef Priorità As Guid, ByVal NomePriorità As String) As Boolean
        Dim Fatto As Boolean = False
        Dim CnCercaTabella As SqlClient.SqlConnection
        Dim CmCercaTabella As SqlClient.SqlCommand
        Dim RdCercaTabella As SqlClient.SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim StringaSQL As String = ""
        Dim StringaErrore As String = ""

        Dim SPTabella As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)


        ' Se la descrizione della priorità è vuota allora associo al contratto la priorità 
        '  di sistema 
        If Trim(NomePriorità) = "" Then
            ' The short-circuit looks only at the priority name. A blank name yields GUID_SISTEMA
            ' even when Contratto is a real contract. A non-blank name under a system contract is
            ' looked up, and if needed created, with Contratto equal to GUID_SISTEMA.
            Priorità = ModuloInizio.GUID_SISTEMA
            Fatto = True
            Return (Fatto)
        End If

        '*****************************************************************
        '*****************************************************************
        ' PRIORITA
        '*****************************************************************
        '*****************************************************************
        CnCercaTabella = New SqlClient.SqlConnection(SPTabella.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            CnCercaTabella.Open()
        Catch ExErrore As Exception
            Errore = True
            MessaggioErrore = ExErrore.Message
        End Try

        ' The parameter is named @DescrizionePriorita, without the accent, while the column is
        ' DescrizionePriorità. Only the SQL text and AddWithValue must agree on the parameter
        ' name, and they do in both the lookup and the reread.
        StringaSQL = "Select SIDPriorità"
        StringaSQL &= " from ContrattiTipiPriorità"
        StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
        StringaSQL &= "   and SIDContratto = @SIDContratto"
        StringaSQL &= "   and DescrizionePriorità = @DescrizionePriorita"

        CmCercaTabella = New SqlClient.SqlCommand(StringaSQL, CnCercaTabella)
        CmCercaTabella.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
        CmCercaTabella.Parameters.AddWithValue("@SIDContratto", Contratto)
        CmCercaTabella.Parameters.AddWithValue("@DescrizionePriorita", If(NomePriorità, ""))
        If Errore = False Then
            Try
                RdCercaTabella = CmCercaTabella.ExecuteReader
            Catch ExErrore As Exception
                Errore = True
                MessaggioErrore = ExErrore.Message
            End Try
        End If
        If Not Errore Then
            With RdCercaTabella
                If .HasRows Then
                    .Read()

                    ' Memorizzo il codice ereditato del contratto che ho appena caricato... mi servirà
                    '   per collegare ad esso la commessa
                    Priorità = .GetGuid(0)
                    Fatto = True
                End If
                .Close()
            End With

            ' se non ho trovato la tabella la creo
            If Not Fatto Then
                StringaErrore = My.Resources.Resources.Creazione_priorità & " " & NomeOrganizzazione & "\" & NomeContratto & "\" & NomePriorità & "."
                ' Example of the info text: Nord, Quadro and Alta give "<text> Nord\Quadro\Alta.".
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, StringaErrore)

                ' invoco la creazione delle tabelle
                SPTabella.SPPrioritàCreaOModifica(NomeServer_internal, NomeDataBase_internal, _
                                                  False, Organizzazione, ModuloInizio.GUID_NULLO, Contratto, ModuloInizio.GUID_NULLO, _
                                                  NomePriorità, False, 0, 0, 0)
                ' SPPrioritàCreaOModifica is called the same way at every database version, with
                ' GUID_NULLO on both sides of Contratto and zeros for the trailing numeric
                ' arguments. Its error flags are checked here, before any reread.
                If SPTabella.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(SPTabella.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SPTabella.DescrizioneErrore)
                Else 'Se non mi ha dato errore in creazione rileggo

                    ' The reread uses the same organization, contract and name filters. The key of
                    ' the priority just created is taken from it.
                    CmCercaTabella = New SqlClient.SqlCommand(StringaSQL, CnCercaTabella)
                    CmCercaTabella.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
                    CmCercaTabella.Parameters.AddWithValue("@SIDContratto", Contratto)
                    CmCercaTabella.Parameters.AddWithValue("@DescrizionePriorita", If(NomePriorità, ""))
                    Try
                        RdCercaTabella = CmCercaTabella.ExecuteReader
                    Catch ExErrore As Exception
                        Errore = True
                        MessaggioErrore = ExErrore.Message
                    End Try
                    If Not Errore Then
                        With RdCercaTabella
                            If .HasRows Then
                                .Read()
                                Priorità = .GetGuid(0)
                                Fatto = True
                            Else
                                StringaErrore = My.Resources.Resources.Impossibile_proseguire & ". " & My.Resources.Resources.Errore_durante_la_lettura_della_tabella & " ContrattiTipiPriorità"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                Application.DoEvents()

                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaErrore)
                            End If
                            .Close()
                        End With
                    Else
                        StringaErrore = MessaggioErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                        Application.DoEvents()

                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaErrore)
                    End If
                End If
            End If
        Else
            StringaErrore = MessaggioErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaErrore)
        End If

        ' The result is True only when a priority key was found or created and read back;
        ' otherwise Priorità keeps the caller's value.
        CnCercaTabella.Close()
        Return (Fatto)
    End Function

#End Region

#End Region

End Class
