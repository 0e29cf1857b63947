' Resolves text names into the GUID keys of five kinds of reference record (coverages under a
' contract, suppliers, support groups and two hardware flag types), creating the record when no
' match exists. Every function follows one pattern: a blank name maps to a default key without
' touching the database. Otherwise it looks the name up within the organization, and if nothing
' comes back it logs an info line, creates the record through a LogiXSP_internal stored-procedure
' wrapper and runs the same lookup again to read the new key. The key comes back through a ByRef
' argument, and the Boolean result says whether it was resolved. Errors are never thrown to the
' caller: they are shown in a message box and logged against RigaCorrente through ScriviRigaLog.
Imports System.Data.SqlClient

Partial Public Class FormCaricamentoDatiTabellaLogEreditato302
Inherits FormMDIChildGenerico

#Region "Dichiarazione delle procedure e delle funzioni"

    ''' <summary>
    ''' Resolves NomeCopertura within the given organization and contract into Copertura, creating
    ''' the coverage if it is missing. It returns True only when Copertura has been set, either to
    ''' the contract key or to a key read from ContrattiTipiCopertura. On every failure path
    ''' Copertura keeps whatever value the caller passed in. NomeOrganizzazione and NomeContratto
    ''' are used only to build the log text.
    ''' </summary>
    Public Function CreaAggiornaCopertura(RigaCorrente As Integer, Organizzazione As Guid, NomeOrganizzazione As String, Contratto As Guid, NomeContratto As String, ByRef Copertura As Guid, NomeCopertura As String) As Boolean
        Dim ValoreRitornato As Boolean = False
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DatiLetti As SqlDataReader
        Dim ErroreBoolean As Boolean = False
        Dim ErroreString As String
        Dim Querystring As String
        Dim MessaggioErrore As String = ""

        ' Trim makes a name made only of spaces count as blank: "   " becomes "", so the contract
        ' key stands in for the coverage and no connection is opened. A name like " Base" is not
        ' blank and is searched untrimmed, with its leading space.
        If Trim(NomeCopertura) = "" Then
            Copertura = Contratto ' La copertura è uguale al contratto ereditario
            ValoreRitornato = True
        Else
            ' Ricerca se la copertura è già presente
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            ' A failed Open does not leave the function. The flag stops the query from running,
            ' and the message is reported in the final Else branch below.
            Try
                Connessione.Open()
            Catch Eccezione As Exception
                ErroreBoolean = True
                ErroreString = Eccezione.Message
            End Try

            ' The organization and contract GUIDs are embedded as quoted text in their default
            ' 36-character hyphenated form, while the free-text description goes through a
            ' parameter. The same query text is reused for the lookup after creation.
            Querystring = "Select SIDCopertura"
            Querystring = Querystring & " from ContrattiTipiCopertura"
            Querystring = Querystring & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Querystring = Querystring & "   and SIDContratto = '" & Contratto.ToString & "'"
            Querystring = Querystring & "   and DescrizioneCopertura = @DescrizioneCopertura"
            Comando = New SqlCommand(Querystring, Connessione)
            Comando.Parameters.AddWithValue("@DescrizioneCopertura", NomeCopertura)
            ' ExecuteReader is attempted only on an opened connection, and its exception is folded
            ' into the same ErroreBoolean/ErroreString pair as an Open failure.
            If ErroreBoolean = False Then
                Try
                    DatiLetti = Comando.ExecuteReader
                Catch Eccezione As Exception
                    ErroreBoolean = True
                    ErroreString = Eccezione.Message
                End Try
            End If

            If Not ErroreBoolean Then
                With DatiLetti
                    ' Only the first returned row is read. With no ORDER BY, if several coverages
                    ' share this description under the same contract, which key is taken is not
                    ' defined.
                    If .HasRows Then
                        .Read()
                        Copertura = .GetGuid(0)
                        ValoreRitornato = True
                    End If
                    ' The reader must be closed before the connection runs the stored procedure or
                    ' the second lookup. A connection without multiple active result sets refuses
                    ' a new command while a reader is open.
                    .Close()
                End With

                ' Reaching here means the lookup succeeded but found no row, so the coverage is
                ' created. The info line is written before the attempt, so the log shows the
                ' attempt even if creation fails.
                If Not ValoreRitornato Then

                    MessaggioErrore = My.Resources.Creazione_copertura & " " & NomeOrganizzazione & "\" & NomeContratto & "\" & NomeCopertura & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MessaggioErrore)

                    ' The wrapper does not return the new key. Success is read only from
                    ' LogiXSP_internal.ErroreProcedura, which is why the lookup is repeated
                    ' afterwards.
                    LogiXSP_internal.SPCoperturaCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, ModuloInizio.GUID_NULLO, Contratto, ModuloInizio.GUID_NULLO, NomeCopertura, False)
                    If LogiXSP_internal.ErroreProcedura Then
                        ' Columns are resized before the modal box appears, and DoEvents
                        ' afterwards lets the form process pending messages before the log line is
                        ' written. Every error path in this document repeats this sequence.
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        System.Windows.Forms.Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        ' A fresh command with the same text and parameter value is used to read
                        ' the key that the stored procedure just inserted.
                        Comando = New SqlCommand(Querystring, Connessione)
                        Comando.Parameters.AddWithValue("@DescrizioneCopertura", NomeCopertura)
                        Try
                            DatiLetti = Comando.ExecuteReader
                        Catch Eccezione As Exception
                            ErroreBoolean = True
                            ErroreString = Eccezione.Message
                        End Try

                        If Not ErroreBoolean Then
                            With DatiLetti
                                If .HasRows Then
                                    .Read()
                                    Copertura = .GetGuid(0)
                                    ValoreRitornato = True
                                Else
                                    MessaggioErrore = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " ContrattiTipiCopertura"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioErrore)
                                End If
                                .Close()
                            End With
                        Else
                            ' The second ExecuteReader failed. Its exception message is reported
                            ' as it is.
                            MessaggioErrore = ErroreString
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            System.Windows.Forms.Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioErrore)
                        End If
                    End If
                End If
            Else
                ' Either Open or the first ExecuteReader failed. The captured exception text is
                ' shown and logged as an error for this row.
                MessaggioErrore = ErroreString
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                System.Windows.Forms.Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioErrore)
            End If
            ' Reached on every non-blank path, whether or not Open succeeded, so the connection is
            ' released before returning.
            Connessione.Close()
        End If

        ' True means Copertura holds a usable key. False means an error has already been shown and
        ' logged, so the caller only needs to stop processing the row.
        Return ValoreRitornato
    End Function


    ''' <summary>
    ''' Resolves NomeFornitore within the organization into the supplier key from Fornitori,
    ''' creating the supplier when no row matches. The flow and the failure handling match
    ''' CreaAggiornaCoperture's, except that the lookup is scoped by organization only and a blank
    ''' name yields GUID_SISTEMA instead of a parent key.
    ''' </summary>
    Public Function CreaAggiornaFornitore(RigaCorrente As Integer, Organizzazione As Guid, NomeOrganizzazione As String, ByRef Fornitore As Guid, NomeFornitore As String) As Boolean
        Dim ValoreRitornato As Boolean = False
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DatiLetti As SqlDataReader
        Dim ErroreBoolean As Boolean = False
        Dim ErroreString As String = ""
        Dim QueryString As String = ""
        Dim MessaggioErrore As String = ""

        ' For example, "" or "  " returns True with Fornitore = ModuloInizio.GUID_SISTEMA, and the
        ' database is not contacted.
        If Trim(NomeFornitore) = "" Then
            Fornitore = ModuloInizio.GUID_SISTEMA ' Il fornitore non è specificato
            ValoreRitornato = True
        Else
            ' Ricerca se il fornitore è già presente
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            ' An Open failure is only recorded here. It is reported in the final Else branch.
            Try
                Connessione.Open()
            Catch Eccezione As Exception
                ErroreBoolean = True
                ErroreString = Eccezione.Message
            End Try

            ' Only the supplier description is passed as a parameter. The organization GUID is
            ' written into the text in its default string form.
            QueryString = "Select SIDFornitore"
            QueryString = QueryString & " from Fornitori"
            QueryString = QueryString & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            QueryString = QueryString & "   and DescrizioneFornitore = @DescrizioneFornitore"
            Comando = New SqlCommand(QueryString, Connessione)
            Comando.Parameters.AddWithValue("@DescrizioneFornitore", NomeFornitore)
            If ErroreBoolean = False Then
                Try
                    DatiLetti = Comando.ExecuteReader
                Catch Eccezione As Exception
                    ErroreBoolean = True
                    ErroreString = Eccezione.Message
                End Try
            End If

            ' The first row wins if several suppliers in the organization share the description.
            If Not ErroreBoolean Then
                With DatiLetti
                    If .HasRows Then
                        .Read()
                        Fornitore = .GetGuid(0)
                        ValoreRitornato = True
                    End If
                    ' The reader is closed before the same connection runs the stored procedure
                    ' and the second lookup.
                    .Close()
                End With

                If Not ValoreRitornato Then

                    ' The info line naming organization\supplier is logged before creation is
                    ' attempted.
                    MessaggioErrore = My.Resources.Creazione_fornitore & " " & NomeOrganizzazione & "\" & NomeFornitore & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MessaggioErrore)

                    ' The many trailing empty strings are passed as they stand, so the new
                    ' supplier carries only its organization and description. Success is judged
                    ' solely by ErroreProcedura.
                    LogiXSP_internal.SPFornitoreCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, ModuloInizio.GUID_NULLO, NomeFornitore, False, "", "", "", "", "", "", "", "")
                    If LogiXSP_internal.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        System.Windows.Forms.Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        ' The same query, run again on a fresh command, reads back the key of the
                        ' supplier just created.
                        Comando = New SqlCommand(QueryString, Connessione)
                        Comando.Parameters.AddWithValue("@DescrizioneFornitore", NomeFornitore)
                        Try
                            DatiLetti = Comando.ExecuteReader
                        Catch Eccezione As Exception
                            ErroreBoolean = True
                            ErroreString = Eccezione.Message
                        End Try

                        If Not ErroreBoolean Then
                            With DatiLetti
                                If .HasRows Then
                                    .Read()
                                    Fornitore = .GetGuid(0)
                                    ValoreRitornato = True
                                Else
                                    MessaggioErrore = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Fornitori"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioErrore)
                                End If
                                .Close()
                            End With
                        Else
                            MessaggioErrore = ErroreString
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            System.Windows.Forms.Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioErrore)
                        End If
                    End If
                End If
            Else
                MessaggioErrore = ErroreString
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                System.Windows.Forms.Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioErrore)
            End If
            ' The connection is closed on every non-blank path before the result is returned.
            Connessione.Close()
        End If

        Return ValoreRitornato
    End Function


    ''' <summary>
    ''' Resolves NomeGruppoSupporto within the organization into the key from GruppiSupporto,
    ''' creating the group if it is missing. It follows the same lookup, create and re-read sequence
    ''' as the supplier function, and a blank name yields GUID_SISTEMA.
    ''' </summary>
    Public Function CreaAggiornaGruppoSupporto(RigaCorrente As Integer, Organizzazione As Guid, NomeOrganizzazione As String, ByRef GruppoSupporto As Guid, NomeGruppoSupporto As String) As Boolean
        Dim ValoreRitornato As Boolean = False
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DatiLetti As SqlDataReader
        Dim ErroreBoolean As Boolean = False
        Dim ErroreString As String = ""
        Dim QueryString As String = ""
        Dim MessaggioErrore As String = ""

        ' A blank or all-space name short-circuits to GUID_SISTEMA and returns True without a
        ' query.
        If Trim(NomeGruppoSupporto) = "" Then
            GruppoSupporto = ModuloInizio.GUID_SISTEMA ' Il gruppo di supporto non è specificato
            ValoreRitornato = True
        Else
            ' Ricerca se il gruppo di supporto è già presente
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            ' Open errors are deferred to the final Else branch through ErroreBoolean.
            Try
                Connessione.Open()
            Catch Eccezione As Exception
                ErroreBoolean = True
                ErroreString = Eccezione.Message
            End Try

            ' The lookup is scoped by organization. The group description is the only
            ' parameterized value.
            QueryString = "Select SIDGruppoSupporto"
            QueryString = QueryString & " from GruppiSupporto"
            QueryString = QueryString & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            QueryString = QueryString & "   and DescrizioneGruppoSupporto = @DescrizioneGruppoSupporto"
            Comando = New SqlCommand(QueryString, Connessione)
            Comando.Parameters.AddWithValue("@DescrizioneGruppoSupporto", NomeGruppoSupporto)
            If ErroreBoolean = False Then
                Try
                    DatiLetti = Comando.ExecuteReader
                Catch Eccezione As Exception
                    ErroreBoolean = True
                    ErroreString = Eccezione.Message
                End Try
            End If

            ' Only the first matching row's key is used.
            If Not ErroreBoolean Then
                With DatiLetti
                    If .HasRows Then
                        .Read()
                        GruppoSupporto = .GetGuid(0)
                        ValoreRitornato = True
                    End If
                    ' Closing here frees the connection for the stored-procedure call and the
                    ' repeat query that follow.
                    .Close()
                End With

                If Not ValoreRitornato Then

                    ' The info line is written before the create attempt, with organization\group
                    ' as the path.
                    MessaggioErrore = My.Resources.Creazione_fornitore & " " & NomeOrganizzazione & "\" & NomeGruppoSupporto & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MessaggioErrore)

                    ' Creation passes GUID_NULLO in three GUID slots and empty strings for the
                    ' remaining text fields. The new key is not returned, so the lookup is rerun.
                    LogiXSP_internal.SPGruppoSupportoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, NomeGruppoSupporto, False, "", "", "")
                    If LogiXSP_internal.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        System.Windows.Forms.Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        ' The second lookup uses a new command with the same text to fetch the key
                        ' of the newly created group.
                        Comando = New SqlCommand(QueryString, Connessione)
                        Comando.Parameters.AddWithValue("@DescrizioneGruppoSupporto", NomeGruppoSupporto)
                        Try
                            DatiLetti = Comando.ExecuteReader
                        Catch Eccezione As Exception
                            ErroreBoolean = True
                            ErroreString = Eccezione.Message
                        End Try

                        If Not ErroreBoolean Then
                            With DatiLetti
                                If .HasRows Then
                                    .Read()
                                    GruppoSupporto = .GetGuid(0)
                                    ValoreRitornato = True
                                Else
                                    MessaggioErrore = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " GruppiSupporto"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioErrore)
                                End If
                                .Close()
                            End With
                        Else
                            MessaggioErrore = ErroreString
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            System.Windows.Forms.Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioErrore)
                        End If
                    End If
                End If
            Else
                MessaggioErrore = ErroreString
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                System.Windows.Forms.Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioErrore)
            End If
            ' Closed on every path that opened or tried to open the connection.
            Connessione.Close()
        End If

        Return ValoreRitornato
    End Function


    ''' <summary>
    ''' Resolves NomeFlag1Hardware within the organization into the key from TipiFlag1Hardware,
    ''' creating the flag type when absent. The sequence is the same as in the other functions, with
    ''' GUID_SISTEMA for a blank name.
    ''' </summary>
    Public Function CreaAggiornaFlag1Hardware(RigaCorrente As Integer, Organizzazione As Guid, NomeOrganizzazione As String, ByRef Flag1Hardware As Guid, NomeFlag1Hardware As String) As Boolean
        Dim ValoreRitornato As Boolean = False
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DatiLetti As SqlDataReader
        Dim ErroreBoolean As Boolean = False
        Dim ErroreString As String = ""
        Dim QueryString As String = ""
        Dim MessaggioErrore As String = ""

        ' Whitespace-only input counts as blank and gives GUID_SISTEMA with a True result.
        If Trim(NomeFlag1Hardware) = "" Then
            Flag1Hardware = ModuloInizio.GUID_SISTEMA ' Il flag 1 hardware non è specificato
            ValoreRitornato = True
        Else
            ' Ricerca se il flag 1 hardware è già presente
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            ' Any Open exception is held in ErroreString and reported further down instead of
            ' being raised.
            Try
                Connessione.Open()
            Catch Eccezione As Exception
                ErroreBoolean = True
                ErroreString = Eccezione.Message
            End Try

            ' The organization GUID goes into the text. The description is bound as
            ' @DescrizioneFlag1Hardware.
            QueryString = "Select SIDFlag1Hardware"
            QueryString = QueryString & " from TipiFlag1Hardware"
            QueryString = QueryString & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            QueryString = QueryString & "   and DescrizioneFlag1Hardware = @DescrizioneFlag1Hardware"
            Comando = New SqlCommand(QueryString, Connessione)
            Comando.Parameters.AddWithValue("@DescrizioneFlag1Hardware", NomeFlag1Hardware)
            If ErroreBoolean = False Then
                Try
                    DatiLetti = Comando.ExecuteReader
                Catch Eccezione As Exception
                    ErroreBoolean = True
                    ErroreString = Eccezione.Message
                End Try
            End If

            ' The first row's GUID is taken if the description is found.
            If Not ErroreBoolean Then
                With DatiLetti
                    If .HasRows Then
                        .Read()
                        Flag1Hardware = .GetGuid(0)
                        ValoreRitornato = True
                    End If
                    ' The reader is closed before the connection is reused.
                    .Close()
                End With

                If Not ValoreRitornato Then

                    ' This info line precedes creation, so a failed create still leaves a trace of
                    ' the attempt.
                    MessaggioErrore = My.Resources.Creazione_Flag1_hardware & " " & NomeOrganizzazione & "\" & NomeFlag1Hardware & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MessaggioErrore)

                    ' The wrapper takes only the organization, GUID_NULLO and the description
                    ' besides the connection names and two False flags. Its outcome is read from
                    ' ErroreProcedura.
                    LogiXSP_internal.SPFlag1HardwareCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, ModuloInizio.GUID_NULLO, NomeFlag1Hardware, False)
                    If LogiXSP_internal.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        System.Windows.Forms.Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        ' The key is read back with the identical query on a fresh command.
                        Comando = New SqlCommand(QueryString, Connessione)
                        Comando.Parameters.AddWithValue("@DescrizioneFlag1Hardware", NomeFlag1Hardware)
                        Try
                            DatiLetti = Comando.ExecuteReader
                        Catch Eccezione As Exception
                            ErroreBoolean = True
                            ErroreString = Eccezione.Message
                        End Try

                        If Not ErroreBoolean Then
                            With DatiLetti
                                If .HasRows Then
                                    .Read()
                                    Flag1Hardware = .GetGuid(0)
                                    ValoreRitornato = True
                                Else
                                    MessaggioErrore = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " TipiFlag1Hardware"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioErrore)
                                End If
                                .Close()
                            End With
                        Else
                            MessaggioErrore = ErroreString
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            System.Windows.Forms.Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioErrore)
                        End If
                    End If
                End If
            Else
                MessaggioErrore = ErroreString
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                System.Windows.Forms.Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioErrore)
            End If
            ' The connection is released before returning on all non-blank paths.
            Connessione.Close()
        End If

        Return ValoreRitornato
    End Function


    ''' <summary>
    ''' Resolves NomeFlag2Hardware against TipiFlag2Hardware in the same way that
    ''' CreaAggiornaFlag1Hardware resolves the first flag type. It uses the same default for blank
    ''' names, the same create-then-re-read sequence and the same error reporting.
    ''' </summary>
    Public Function CreaAggiornaFlag2Hardware(RigaCorrente As Integer, Organizzazione As Guid, NomeOrganizzazione As String, ByRef Flag2Hardware As Guid, NomeFlag2Hardware As String) As Boolean
        Dim ValoreRitornato As Boolean = False
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DatiLetti As SqlDataReader
        Dim ErroreBoolean As Boolean = False
        Dim ErroreString As String = ""
        Dim QueryString As String = ""
        Dim MessaggioErrore As String = ""

        ' A blank or all-space name sets GUID_SISTEMA and returns True with no database access.
        If Trim(NomeFlag2Hardware) = "" Then
            Flag2Hardware = ModuloInizio.GUID_SISTEMA ' Il flag 2 hardware non è specificato
            ValoreRitornato = True
        Else
            ' Ricerca se il flag 2 hardware è già presente
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            ' Open failures are recorded and surfaced in the last Else branch.
            Try
                Connessione.Open()
            Catch Eccezione As Exception
                ErroreBoolean = True
                ErroreString = Eccezione.Message
            End Try

            ' Same shape as the flag 1 lookup, on the second flag table and its description
            ' column.
            QueryString = "Select SIDFlag2Hardware"
            QueryString = QueryString & " from TipiFlag2Hardware"
            QueryString = QueryString & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            QueryString = QueryString & "   and DescrizioneFlag2Hardware = @DescrizioneFlag2Hardware"
            Comando = New SqlCommand(QueryString, Connessione)
            Comando.Parameters.AddWithValue("@DescrizioneFlag2Hardware", NomeFlag2Hardware)
            If ErroreBoolean = False Then
                Try
                    DatiLetti = Comando.ExecuteReader
                Catch Eccezione As Exception
                    ErroreBoolean = True
                    ErroreString = Eccezione.Message
                End Try
            End If

            ' The first matching row supplies the key.
            If Not ErroreBoolean Then
                With DatiLetti
                    If .HasRows Then
                        .Read()
                        Flag2Hardware = .GetGuid(0)
                        ValoreRitornato = True
                    End If
                    ' The reader is closed so that the stored procedure and the repeat query can
                    ' run on this connection.
                    .Close()
                End With

                If Not ValoreRitornato Then

                    ' The creation attempt is logged as info before it happens.
                    MessaggioErrore = My.Resources.Creazione_Flag2_hardware & " " & NomeOrganizzazione & "\" & NomeFlag2Hardware & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MessaggioErrore)

                    ' The create call mirrors the flag 1 one, and its failure is signalled only
                    ' through ErroreProcedura.
                    LogiXSP_internal.SPFlag2HardwareCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, ModuloInizio.GUID_NULLO, NomeFlag2Hardware, False)
                    If LogiXSP_internal.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        System.Windows.Forms.Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        ' A fresh command rereads the key of the record just created.
                        Comando = New SqlCommand(QueryString, Connessione)
                        Comando.Parameters.AddWithValue("@DescrizioneFlag2Hardware", NomeFlag2Hardware)
                        Try
                            DatiLetti = Comando.ExecuteReader
                        Catch Eccezione As Exception
                            ErroreBoolean = True
                            ErroreString = Eccezione.Message
                        End Try

                        If Not ErroreBoolean Then
                            With DatiLetti
                                If .HasRows Then
                                    .Read()
                                    Flag2Hardware = .GetGuid(0)
                                    ValoreRitornato = True
                                Else
                                    MessaggioErrore = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " TipiFlag2Hardware"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioErrore)
                                End If
                                .Close()
                            End With
                        Else
                            MessaggioErrore = ErroreString
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            System.Windows.Forms.Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioErrore)
                        End If
                    End If
                End If
            Else
                MessaggioErrore = ErroreString
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                System.Windows.Forms.Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioErrore)
            End If
            ' Always closed before returning, whichever branch ran.
            Connessione.Close()
        End If

        ' Returns True only when Flag2Hardware was set by the blank default or by one of the two
        ' lookups.
        Return ValoreRitornato
    End Function

#End Region

End Class
