' Creates a new version of a plan type, with its operations and their follow-up actions read from
' an XML list. When the requested version is not above the last saved one, it instead rewrites the
' description and notes of that exact existing version. The XML is parsed first. After that, one
' local transaction on the context connection carries every step in a fixed order: server name and
' caller SID, the LX001 answer check, the Configurazione flag, the organisation and its home
' server, then the plan-type row with its last version. On the create path each operation is
' checked and inserted together with its follow-ups, and a list of row numbers built along the way
' must end fully confirmed before the last-version columns are updated and the work committed. A
' single uscita flag carries failure from step to step, and each rejection sets its own negative
' Ritorno before the rollback.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Xml
Imports Microsoft.SqlServer.Server

Imports LanleRix.Database.AAA_Funzioni_Visual_Basic


Partial Public Class StoredProcedures

#Region " SPTipoPianoOperativoVersioneCreaOModifica() "
    '******************************************************************************''
    ' SPTipoPianoOperativoVersioneCreaOModifica
    '   Crea o modifica una versione di un Tipo di Piano Operativo
    '******************************************************************************''
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPTipoPianoOperativoVersioneCreaOModifica( _
                      ByRef Ritorno As SqlInt32, ByRef StringaErrore As SqlString, ByRef NumeroRigaErrata As SqlInt32, ByRef NumeroRigaGoToErrata As SqlInt32, _
                      ByVal SIDOrganizzazione As SqlGuid, _
                      ByVal SIDTipoPianoOperativo1 As SqlGuid, ByVal SIDTipoPianoOperativo2 As SqlGuid, ByVal SIDTipoPianoOperativo3 As SqlGuid, _
                      ByVal MajorVersion As SqlInt32, ByVal MinorVersion As SqlInt32, ByVal BuildVersion As SqlInt32, _
                      ByVal DescrizioneVersionePianoOperativo As SqlString, _
                      ByVal TipoOggettoGruppoOggetti As SqlByte, _
                      <Microsoft.SqlServer.Server.SqlFacet(MaxSize:=-1)> ByVal NoteVersionePianoOperativo As SqlString, _
                      ByVal ListaOperazioniXML As SqlXml _
                                                               )

        '-------------------------------------------------------------
        Dim Me_TipoOperazione As TipoProcedura = TipoProcedura.POSTICIPATO_SPTipoPianoOperativoVersioneCrea

        ' Outputs: Ritorno is 1 when a new version is created and 2 when an existing version's
        ' description and notes are updated. It is -1 where a parse or query step before the
        ' operation loop fails, and another negative code for each rejected check. StringaErrore
        ' is set only when an exception is caught. Its text is the message, this operation's type
        ' and a four-digit step tag, and the same text is also sent to the client through the
        ' pipe. MajorVersion, MinorVersion and BuildVersion must not be negative, because the
        ' Version constructor throws on a negative component before any check runs.
        Dim cn As SqlConnection
        ' cmd and dr are reused by every step. Each query assigns a new SqlCommand to cmd, and dr
        ' always refers to the latest reader, so no earlier command or reader is kept once the
        ' next step begins.
        Dim cmd As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing
        ' SqlContext.Pipe exists only while the procedure runs inside SQL Server. The context
        ' connection opened below has the same requirement, and both belong to the calling
        ' session.
        Dim pipe As SqlPipe = SqlContext.Pipe

        ' Tran is started right after the connection opens and is passed to every helper check as
        ' well as to each command. Each branch of the nested checks below ends it with Commit or
        ' Rollback. A rejection at any depth therefore undoes every insert already made in this
        ' call, including the version row and the rows of earlier operations and follow-ups.
        Dim Tran As SqlTransaction

        ' Query is rebuilt from scratch for each step, always starting with a plain assignment
        ' before the appends, so no text from the previous statement can carry into the next one.
        Dim Query As String = ""
        Dim Errore As String = ""
        Dim NomeTabella As String = ""
        ' Contatore receives LX001's @O_P04 answer as an Integer and is compared once with the
        ' year-based value. It is not used as a counter anywhere in this method.
        Dim Contatore As Integer

        ' Despite its name, ConnessioneAttiva holds Configurazione.InAggiornamento, and work
        ' continues only when it is False. Starting at True means that if it were never assigned,
        ' the organisation checks and all writes would be skipped with -4 rather than run by
        ' default.
        Dim ConnessioneAttiva As Boolean = True
        Dim NomeStoredProcedure As String = ""

        ' New Byte(85) sets an upper bound of 85, so the array holds 86 bytes. It is replaced by
        ' the login SID or the fallback SID before any query uses it.
        Dim MascheraSistema As Byte() = New Byte(85) {}
        ' NomeComputer holds @@servername, upper-cased and trimmed. If the first query returned no
        ' row it would stay empty, and then only an organisation with a blank HomeServer could
        ' match, which the blank-HomeServer rule accepts anyway.
        Dim NomeComputer As String = ""

        Dim NomeParametro As String = ""
        Dim ParametroP01 As SqlParameter
        Dim ParametroP02 As SqlParameter
        Dim ParametroP03 As SqlParameter
        Dim ParametroP04 As SqlParameter

        '-------------
        Dim CampoTipoOperazione As String = "TipoOperazione"
        ' These names are passed to the Funzioni_XML lookups for each operation node, so renaming
        ' one here changes which XML field is read. The XML names do not mirror the local variable
        ' names: TipoOperazione fills TipoProblema, NumeroRiga fills Operazione, and
        ' TitoloOperazione fills DescrizioneOperazione.
        Dim CampoNumeroRiga As String = "NumeroRiga"
        Dim CampoTitoloOperazione As String = "TitoloOperazione"
        Dim CampoNoteOperazione As String = "NoteOperazione"
        Dim CampoSIDTipoProblema1 As String = "SIDTipoProblema1"
        Dim CampoSIDTipoProblema2 As String = "SIDTipoProblema2"
        Dim CampoSIDTipoProblema3 As String = "SIDTipoProblema3"

        '-------------
        Dim CampoTipoSelezione As String = "TipoOggettoSelezionato"
        ' The XML field TipoOggettoSelezionato fills TipoSelezione. That value is cast to
        ' TipoOggettoChiamata for the object-kind check and is stored in the TipoOggetto column of
        ' the operation row.
        Dim CampoSIDOggetto As String = "SIDOggetto"

        Dim CampoTipoUtilizzoContratto As String = "TipoUtilizzoContratto"
        ' SIDContratto, SIDPriorità and SIDCopertura are checked only when the contract usage is
        ' CONTRATTO_SPECIFICATO. All three are still written into every operation row, whatever
        ' the usage, so with another usage they are stored unchecked.
        Dim CampoSIDContratto As String = "SIDContratto"
        Dim CampoSIDPriorità As String = "SIDPriorità"
        Dim CampoSIDCopertura As String = "SIDCopertura"

        Dim CampoTipoUtilizzoGruppoSupporto As String = "TipoUtilizzoGruppoSupporto"
        ' The support-group fields follow the same pattern as the contract fields. They are
        ' checked only for GRUPPO_SUPPORTO_SPECIFICATO and are written into every operation row.
        Dim CampoSIDTipoGruppoSupporto1 As String = "SIDTipoGruppoSupporto1"
        Dim CampoSIDTipoGruppoSupporto2 As String = "SIDTipoGruppoSupporto2"
        Dim CampoSIDGruppoSupporto As String = "SIDGruppoSupporto"

        '-------------
        Dim CampoNumeroRigaGoTo As String = "NumeroRigaGoTo"
        ' These four names are looked up in each follow-up node, that is, in the children of an
        ' operation's first child node, and never in the operation node itself.
        Dim CampoSIDTipoSoluzione1 As String = "SIDTipoSoluzione1"
        Dim CampoSIDTipoSoluzione2 As String = "SIDTipoSoluzione2"
        Dim CampoSIDTipoSoluzione3 As String = "SIDTipoSoluzione3"

        '-------------
        Dim TipoProblema_DaXML As Boolean = False
        Dim Operazione_DaXML As Boolean = False
        Dim DescrizioneOperazione_DaXML As Boolean = False
        Dim NoteOperazione_DaXML As Boolean = False
        Dim SIDTipoProblema1_DaXML As Boolean = False
        Dim SIDTipoProblema2_DaXML As Boolean = False
        Dim SIDTipoProblema3_DaXML As Boolean = False
        Dim NumeroRigaGoTo_DaXML As Boolean = False
        Dim SIDTipoSoluzione1_DaXML As Boolean = False
        Dim SIDTipoSoluzione2_DaXML As Boolean = False
        Dim SIDTipoSoluzione3_DaXML As Boolean = False

        Dim TipoSelezione_DaXML As Boolean = False
        Dim SIDOggetto_DaXML As Boolean = False
        Dim TipoUtilizzoContratto_DaXML As Boolean = False
        Dim SIDContratto_DaXML As Boolean = False
        Dim SIDPriorità_DaXML As Boolean = False
        Dim SIDCopertura_DaXML As Boolean = False
        Dim TipoUtilizzoGruppoSupporto_DaXML As Boolean = False
        Dim SIDTipoGruppoSupporto1_DaXML As Boolean = False
        Dim SIDTipoGruppoSupporto2_DaXML As Boolean = False
        Dim SIDGruppoSupporto_DaXML As Boolean = False

        '-------------
        Dim TipoProblema As SqlByte = 0
        ' The value variables are declared once for the whole XML loop and are not reset between
        ' operations in this method. Each operation therefore sees whatever its own lookups leave
        ' in them, and the defaults below apply only before the first lookup.
        Dim Operazione As SqlInt32 = 0
        Dim DescrizioneOperazione As SqlString = ""
        Dim NoteOperazione As SqlString = ""
        Dim SIDTipoProblema1 As SqlGuid = GUID_NULLO
        Dim SIDTipoProblema2 As SqlGuid = GUID_NULLO
        Dim SIDTipoProblema3 As SqlGuid = GUID_NULLO

        Dim TipoSelezione As SqlByte = 0
        Dim SIDOggetto As SqlGuid = GUID_NULLO
        Dim TipoUtilizzoContratto As SqlByte = 0
        Dim SIDContratto As SqlGuid = GUID_NULLO
        Dim SIDPriorità As SqlGuid = GUID_NULLO
        Dim SIDCopertura As SqlGuid = GUID_NULLO
        Dim TipoUtilizzoGruppoSupporto As SqlByte = 0
        Dim SIDTipoGruppoSupporto1 As SqlGuid = GUID_NULLO
        Dim SIDTipoGruppoSupporto2 As SqlGuid = GUID_NULLO
        Dim SIDGruppoSupporto As SqlGuid = GUID_NULLO

        '-------------
        Dim NumeroRigaGoTo As SqlInt32 = 0

        '-------------
        Dim SIDTipoSoluzione1 As SqlGuid = GUID_NULLO
        ' GUID_NULLO in a solution type means that level is not given. Such a level cannot cause a
        ' rejection, and GUID_NULLO is stored as it is in the follow-up row.
        Dim SIDTipoSoluzione2 As SqlGuid = GUID_NULLO
        Dim SIDTipoSoluzione3 As SqlGuid = GUID_NULLO

        '-------------
        Dim ListaOperazioniGoTo As List(Of OperazioneGoTo) = New List(Of OperazioneGoTo)
        ' RigaEsistente is reused by both searches of ListaOperazioniGoTo. The operation search
        ' confirms a match, while the follow-up search only registers a number that is not yet
        ' listed.
        Dim RigaEsistente As Boolean = False
        ' ErroreGenerico becomes True only in the final pass over ListaOperazioniGoTo, when at
        ' least one target row was never defined by an operation numbered above 0.
        Dim ErroreGenerico As Boolean = False
        Dim ErroreDati As Boolean = False

        '-------------
        Dim SwAssegnaNessunContratto As Boolean
        ' The Sw flags start False, as any Boolean declared without a value does in VB. They are
        ' passed to Tran_CaricaAutorizzazioniPerTipoProblema once per checked operation and read
        ' straight afterwards. Operations numbered 0 or below skip that call and every check that
        ' reads the flags.
        Dim SwAssegnaContratto As Boolean
        Dim SwAssegnaContrattoPredefinito As Boolean
        Dim SwAssegnaGruppoSupportoPredefinito As Boolean
        Dim SwAssegnaServizioEnterprise As Boolean
        Dim SwAssegnaPostazione As Boolean
        Dim SwAssegnaOggettoHardware As Boolean
        Dim SwAssegnaOggettoHardwarePredefinito As Boolean

        '-------------
        Dim GUIDLetto As Guid

        ' VersioneMinima is the version the caller asks for, and VersioneAttuale is the last one
        ' saved on the plan type. Their comparison alone chooses between creating a new version
        ' and updating an existing one.
        Dim VersioneMinima As Version
        Dim VersioneAttuale As Version
        ' The current-version parts start at 0 and are replaced only when the plan-type row is
        ' found. When the row is not found, the call returns -204 before these values are used.
        Dim MajorVersioneAttuale As Integer = 0
        Dim MinorVersioneAttuale As Integer = 0
        Dim BuildVersioneAttuale As Integer = 0

        '-------------
        Dim DataOraSistema As Date

        '-------------
        Dim Me_NumeroSecoloUltimoDigit As Integer
        ' Despite their names, these two hold the scaled day of the month and the scaled month.
        ' Both are computed below and sent to LX001 as @I_P01 and @I_P02.
        Dim Me_NumeroSecoloPenultimoDigit As Integer

        ' TipoSelezioneParametro is the plan-level object kind. It is range-checked once before
        ' the create-or-update choice. Per operation, it is consulted only when that operation's
        ' own kind is OGGETTO_PREDEFINITO_O_NESSUNO.
        Dim TipoSelezioneParametro As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        ' The operation-level kind and the contract and support-group usages are recomputed for
        ' each operation numbered above 0. Their initial values here are overwritten before they
        ' are first read.
        Dim TipoSelezioneOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        Dim TipoUtilizzoContrattoSelezione As ChiamataTipoUtilizzoContratto = ChiamataTipoUtilizzoContratto.NESSUN_CONTRATTO
        Dim TipoUtilizzoGruppoSupportoSelezione As ChiamataTipoUtilizzoGruppoSupporto = ChiamataTipoUtilizzoGruppoSupporto.GRUPPO_SUPPORTO_PREDEFINITO

        '-------------
        Dim uscita As Boolean = False

        '-------------
        Dim DocumentoXML As XmlDocument
        Dim NodoPrincipale As XmlNode = Nothing
        ' NodoListaOperazioniGoTo is an operation node's first child node, whatever its name. Its
        ' children are that operation's follow-ups.
        Dim NodoListaOperazioniGoTo As XmlNode

        '------------------------------------------------------------------------
        NumeroRigaErrata = -1

        '-------------
        VersioneMinima = New Version(CShort(MajorVersion), CShort(MinorVersion), CShort(BuildVersion))

        '-------------
        DataOraSistema = Date.Now()

        ' Date.Now is read once, so several values all come from the same instant: the day and
        ' month sent to LX001, the year compared with its answer, and the timestamps written.
        ' Reading the clock again could straddle midnight or the turn of the year. FirstDayOfWeek
        ' and FirstWeekOfYear do not affect the Day and Month parts of DatePart.
        Me_NumeroSecoloUltimoDigit = ((DatePart(DateInterval.Day, DataOraSistema, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) * MOLTIPLICATORE) Mod DIVISORE1    'Contiene Giorno Del Mese del Secolo
        Me_NumeroSecoloPenultimoDigit = ((DatePart(DateInterval.Month, DataOraSistema, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) * MOLTIPLICATORE) Mod DIVISORE2   'Contiene Mese del Secolo

        ' CType does no range check on the byte. An out-of-range plan-level kind is rejected only
        ' by the range test further down.
        TipoSelezioneParametro = CType(TipoOggettoGruppoOggetti, TipoOggettoChiamata)

        '-------------
        DocumentoXML = New XmlDocument()

        ' The whole list is parsed up front, so an XML error is found before any database check
        ' runs rather than halfway through the operation loop.
        Try
            ' SqlXml.Value throws on a SQL NULL argument, so a NULL list ends here through the
            ' catch, just like malformed XML. Ritorno is then -1. No connection is open yet, so
            ' there is nothing to roll back.
            DocumentoXML.LoadXml(ListaOperazioniXML.Value)
        Catch ex As Exception
            ' uscita is the single stop flag for the whole procedure. Every later step tests it,
            ' and once it is True nothing else runs and the enclosing Else chooses Ritorno.
            uscita = True
            ' Enum.ToString yields the member name, so the text ends like "
            ' (POSTICIPATO_SPTipoPianoOperativoVersioneCrea - 0001)". The tags 0001 to 0014 each
            ' mark one step, so an identical database message can be traced to the statement that
            ' raised it.
            StringaErrore = ex.Message & " (" & Me_TipoOperazione.ToString & " - 0001)"
            pipe.Send(StringaErrore.ToString)
        End Try

        '-------------
        If uscita = False Then
            Try
                ' DocumentElement is the root element of the XML, so an XML declaration or a
                ' comment in front of the list element is not taken as NodoPrincipale.
                NodoPrincipale = DocumentoXML.DocumentElement
            Catch ex As Exception
                uscita = True
                StringaErrore = ex.Message & " (" & Me_TipoOperazione.ToString & " - 0002)"
                pipe.Send(StringaErrore.ToString)
            End Try

            '***********************************************************************'
            '  VERIFICA VALIDITA' DATI                                              '
            '***********************************************************************'
            If uscita = False Then
                ' The context connection runs inside the calling session. All reads and writes
                ' below share the single local transaction Tran.
                cn = New SqlConnection("context connection=true")
                ' The Finally disposes the connection however this block is left. That includes an
                ' exception thrown outside the inner Try blocks, for example by cn.Open or by a
                ' column read.
                Try
                ' cn.Open has no Catch of its own. If it throws, the Finally runs and the
                ' exception reaches the caller, with neither Ritorno nor StringaErrore assigned by
                ' this method.
                cn.Open()

                '********************************************
                Tran = cn.BeginTransaction()
                '********************************************

                Query = "select @@servername, suser_sid(original_login())"
                ' original_login() names the login that opened the session, even after a context
                ' switch. The SID stored as creator and modifier is therefore that of the
                ' connecting login.
                cmd = New SqlCommand(Query, cn)
                ' ADO.NET refuses to run a command on a connection with a pending local
                ' transaction unless the command's Transaction is set. Each new SqlCommand below
                ' therefore repeats this assignment.
                cmd.Transaction = Tran
                Try
                    ' This returns one row with the server name and the caller's login SID. The
                    ' server name is compared with the organization's home server; the SID is
                    ' written as creator and modifier.
                    dr = cmd.ExecuteReader
                Catch ex As Exception
                    uscita = True
                    StringaErrore = ex.Message & " (" & Me_TipoOperazione.ToString & " - 0003)"
                    pipe.Send(StringaErrore.ToString)
                End Try

                '---------------
                If uscita = False Then
                    ' The context connection allows only one open reader at a time, so each reader
                    ' is closed before the next command runs.
                    With dr
                        If .HasRows Then
                            .Read()
                            NomeComputer = UCase(Trim(.GetString(0)))
                            Try
                                ' suser_sid can return NULL, and casting DBNull to Byte() throws.
                                ' The fixed SID below is then used instead.
                                MascheraSistema = CType(.GetValue(1), Byte())
                            Catch ex As Exception
                                ' Any exception from the cast falls back to this fixed value, not
                                ' only one caused by DBNull. The conversion helper turns the fixed
                                ' value from hex text into bytes.
                                MascheraSistema = Funzioni_di_conversione.StringToBinary("0x010100000000000512000000")
                            End Try
                        End If
                        '---------------
                        .Close()
                    End With

                    '***********************************************************************'
                    Try
                        ' LX001 receives the scaled day, the scaled month and this operation's
                        ' type as inputs, and returns its answer in @O_P04.
                        cmd = New SqlCommand("LX001", cn)
                        ' With CommandType.StoredProcedure, the text LX001 is taken as a procedure
                        ' name, and the parameters added below are passed to it by name.
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.Transaction = Tran
                    Catch ex As Exception
                        uscita = True
                        StringaErrore = ex.Message & " (" & Me_TipoOperazione.ToString & " - 0004)"
                        pipe.Send(StringaErrore.ToString)
                    End Try

                    '-----
                    If uscita = False Then
                        ' @I_P01 carries the scaled day, @I_P02 the scaled month and @I_P03 the
                        ' operation type. These names must equal LX001's declared parameters,
                        ' because a stored-procedure call binds by name, not by position.
                        NomeParametro = "@I_P01"
                        ParametroP01 = cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                        ParametroP01.Value = Me_NumeroSecoloUltimoDigit
                        ParametroP01.Direction = ParameterDirection.Input

                        NomeParametro = "@I_P02"
                        ParametroP02 = cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                        ParametroP02.Value = Me_NumeroSecoloPenultimoDigit
                        ParametroP02.Direction = ParameterDirection.Input

                        NomeParametro = "@I_P03"
                        ParametroP03 = cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                        ' The enum is passed by its numeric value.
                        ParametroP03.Value = Me_TipoOperazione
                        ParametroP03.Direction = ParameterDirection.Input

                        NomeParametro = "@O_P04"
                        ParametroP04 = cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
                        ' The output parameter carries no value in. After ExecuteNonQuery, its
                        ' Value holds whatever LX001 assigned to @O_P04.
                        ParametroP04.Direction = ParameterDirection.Output

                        Try
                            ' LX001 runs inside Tran like every other step, so any work it does is
                            ' committed or rolled back together with the rest of this call.
                            cmd.ExecuteNonQuery()
                        Catch ex As Exception
                            uscita = True
                            StringaErrore = ex.Message & " (" & Me_TipoOperazione.ToString & " - 0005)"
                            pipe.Send(StringaErrore.ToString)
                        End Try

                        '-------------------------
                        If uscita = False Then
                            ' The expected value is the current year scaled by the same
                            ' MOLTIPLICATORE, but reduced by DIVISORECORRETTO instead of DIVISORE1
                            ' or DIVISORE2. Any other answer from LX001 stops the call with -3.
                            Contatore = CInt(ParametroP04.Value)
                            If Contatore = ((DatePart(DateInterval.Year, DataOraSistema, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then
                                ' Work continues only when Configurazione.InAggiornamento is
                                ' False. True, or an empty Configurazione table, both return -4.
                                Query = "select InAggiornamento from Configurazione"
                                ' Configurazione is read without a filter, and only the first row
                                ' returned is used.
                                cmd = New SqlCommand(Query, cn)
                                cmd.Transaction = Tran
                                Try
                                    dr = cmd.ExecuteReader
                                Catch ex As Exception
                                    uscita = True
                                    StringaErrore = ex.Message & " (" & Me_TipoOperazione.ToString & " - 0006)"
                                    pipe.Send(StringaErrore.ToString)
                                End Try

                                '---------------
                                If uscita = False Then
                                    With dr
                                        If .HasRows Then
                                            .Read()
                                            ConnessioneAttiva = .GetBoolean(0)
                                        Else
                                            ConnessioneAttiva = True
                                        End If
                                        '---------------
                                        .Close()
                                    End With

                                    '----------------------
                                    If ConnessioneAttiva = False Then
                                        ' GUIDLetto is reset so that a missing organization row
                                        ' cannot match. The extra GUID_NULLO test on
                                        ' SIDOrganizzazione below is what keeps a null parameter
                                        ' from matching this reset value.
                                        GUIDLetto = GUID_NULLO

                                        Query = "select SIDOrganizzazione, HomeServer"
                                        Query = Query & " from Organizzazioni"
                                        ' SqlGuid.ToString gives the hyphenated GUID text, which
                                        ' SQL Server converts to uniqueidentifier for the
                                        ' comparison. Every GUID embedded in the SQL below is
                                        ' written in this same form.
                                        Query = Query & " where SIDOrganizzazione" & " = '" & SIDOrganizzazione.ToString() & "'"

                                        cmd = New SqlCommand(Query, cn)
                                        cmd.Transaction = Tran
                                        Try
                                            dr = cmd.ExecuteReader
                                        Catch ex As Exception
                                            uscita = True
                                            StringaErrore = ex.Message & " (" & Me_TipoOperazione.ToString & " - 0007)"
                                            pipe.Send(StringaErrore.ToString)
                                        End Try

                                        '-------
                                        If uscita = False Then
                                            With dr
                                                If .HasRows Then
                                                    .Read()
                                                    ' Only the first returned row is read. The
                                                    ' organisation GUID is read back from the table, so
                                                    ' its later match with the parameter shows that the
                                                    ' row exists.
                                                    GUIDLetto = .GetGuid(0)
                                                    ' NomeStoredProcedure here holds the organization's
                                                    ' HomeServer. It is upper-cased and trimmed like
                                                    ' NomeComputer, so the comparison ignores case and
                                                    ' padding.
                                                    NomeStoredProcedure = UCase(Trim(.GetString(1)))
                                                End If
                                                '----------
                                                .Close()
                                            End With

                                            '************************************
                                            ' VERIFICA ORGANIZZAZIONI ESISTENTE ' 
                                            '************************************
                                            If GUIDLetto = SIDOrganizzazione And SIDOrganizzazione <> GUID_NULLO Then
                                                ' A blank HomeServer accepts any server; otherwise
                                                ' it must equal @@servername, or the call returns
                                                ' -6. A SIDTipoPianoOperativo1 equal to GUID_SISTEMA
                                                ' is refused next with -7.
                                                If NomeStoredProcedure = NomeComputer Or Trim(NomeStoredProcedure) = "" Then
                                                    '--------------------------
                                                    ' Verifica Tipo Piano Operativo
                                                    '--------------------------
                                                    If SIDTipoPianoOperativo1 <> GUID_SISTEMA Then
                                                        ' GUIDLetto is reset so that a missing plan-type row
                                                        ' fails the match and returns -204. The version
                                                        ' counters then stay at 0.
                                                        GUIDLetto = GUID_NULLO

                                                        ' The Ultima* columns hold the newest saved version
                                                        ' and decide below whether a new version is created
                                                        ' or an existing one updated.
                                                        Query = "select SIDOrganizzazione, UltimaMajorVersion, UltimaMinorVersion, UltimaBuildVersion"
                                                        ' The plan-type row is selected by the organisation
                                                        ' and all three plan-type GUIDs. A mismatch in any
                                                        ' one of them leaves GUIDLetto at GUID_NULLO, and
                                                        ' the call returns -204.
                                                        Query = Query & "  from TipiPianoOperativo3"
                                                        Query = Query & "  where SIDOrganizzazione" & " = '" & SIDOrganizzazione.ToString() & "'"
                                                        Query = Query & "    and SIDTipoPianoOperativo1" & " = '" & SIDTipoPianoOperativo1.ToString() & "'"
                                                        Query = Query & "    and SIDTipoPianoOperativo2" & " = '" & SIDTipoPianoOperativo2.ToString() & "'"
                                                        Query = Query & "    and SIDTipoPianoOperativo3" & " = '" & SIDTipoPianoOperativo3.ToString() & "'"

                                                        cmd = New SqlCommand(Query, cn)
                                                        cmd.Transaction = Tran
                                                        Try
                                                            dr = cmd.ExecuteReader
                                                        Catch ex As Exception
                                                            uscita = True
                                                            StringaErrore = ex.Message & " (" & Me_TipoOperazione.ToString & " - 0008)"
                                                            pipe.Send(StringaErrore.ToString)
                                                        End Try

                                                        '---------------------
                                                        If uscita = False Then
                                                            With dr
                                                                If .HasRows Then
                                                                    .Read()
                                                                    GUIDLetto = .GetGuid(0)
                                                                    MajorVersioneAttuale = .GetInt32(1)
                                                                    MinorVersioneAttuale = .GetInt32(2)
                                                                    BuildVersioneAttuale = .GetInt32(3)
                                                                End If
                                                                '----------
                                                                .Close()
                                                            End With

                                                            '********************************************
                                                            ' VERIFICA TIPO Piano Operativo ESISTENTE ' 
                                                            '********************************************
                                                            If GUIDLetto = SIDOrganizzazione Then
                                                                ' This relies on the enum's numeric order. Only
                                                                ' values from OGGETTO_PREDEFINITO_O_NESSUNO through
                                                                ' SERVIZIO_ENTERPRISE pass, and anything else
                                                                ' returns -236 on both the create and the update
                                                                ' path.
                                                                If TipoSelezioneParametro >= TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO _
                                                                   And TipoSelezioneParametro <= TipoOggettoChiamata.SERVIZIO_ENTERPRISE Then
                                                                    '--------------------------
                                                                    VersioneAttuale = New Version(MajorVersioneAttuale, MinorVersioneAttuale, BuildVersioneAttuale)

                                                                    ' A new version is created only when the requested
                                                                    ' version is strictly greater than the last saved
                                                                    ' one. Version compares major, then minor, then
                                                                    ' build. Example: with 2.1.0 saved, a request for
                                                                    ' 2.2.0 or 2.1.1 creates a version. A request for
                                                                    ' 2.1.0 or 2.0.9 goes to the update branch, which
                                                                    ' succeeds only if that exact version row exists and
                                                                    ' otherwise returns -205.
                                                                    If VersioneMinima > VersioneAttuale Then
                                                                        GUIDLetto = GUID_NULLO

                                                                        ' On a new version, creator and modifier get the
                                                                        ' same login SID and the same instant.
                                                                        Query = "insert into TipiPianoOperativoVersioni"
                                                                        ' The version row is inserted before its operations
                                                                        ' and follow-ups. Rows of all three kinds carry the
                                                                        ' organisation, the three plan-type GUIDs and the
                                                                        ' requested major, minor and build numbers, and
                                                                        ' those shared values tie them together.
                                                                        Query = Query & "   (SIDOrganizzazione, SIDTipoPianoOperativo1, SIDTipoPianoOperativo2, SIDTipoPianoOperativo3,"
                                                                        Query = Query & "   MajorVersion, MinorVersion, BuildVersion,"
                                                                        Query = Query & "   DescrizioneVersionePianoOperativo, NoteVersionePianoOperativo, TipoOggettoGruppoOggetti,"
                                                                        Query = Query & "   SIDOperatoreModifica, DataModifica, SIDOperatoreCreazione, DataCreazione)"
                                                                        ' Values are appended in the same order as the
                                                                        ' column list above, and nothing names the column
                                                                        ' next to each value. Adding or moving a column
                                                                        ' means changing both lists in step.
                                                                        Query = Query & " values ('" & SIDOrganizzazione.ToString() & "',"
                                                                        Query = Query & " '" & SIDTipoPianoOperativo1.ToString() & "',"
                                                                        Query = Query & " '" & SIDTipoPianoOperativo2.ToString() & "',"
                                                                        Query = Query & " '" & SIDTipoPianoOperativo3.ToString() & "',"
                                                                        Query = Query & MajorVersion.ToString() & ","
                                                                        Query = Query & MinorVersion.ToString() & ","
                                                                        Query = Query & BuildVersion.ToString() & ","
                                                                        ' Free text goes through FormattaStringaPerQuerySQL
                                                                        ' before being placed between quotes. GUIDs and
                                                                        ' numbers are appended in their ToString form.
                                                                        Query = Query & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(DescrizioneVersionePianoOperativo.ToString()) & "',"
                                                                        Query = Query & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(NoteVersionePianoOperativo.ToString()) & "',"
                                                                        ' TipoOggettoGruppoOggetti is stored as its raw
                                                                        ' byte, after the range check above.
                                                                        Query = Query & CByte(TipoOggettoGruppoOggetti).ToString() & ","
                                                                        Query = Query & Funzioni_di_conversione.BinaryToSQLString(MascheraSistema) & ","
                                                                        Query = Query & Funzioni_di_conversione.TimeToSQLString(DataOraSistema) & ","
                                                                        Query = Query & Funzioni_di_conversione.BinaryToSQLString(MascheraSistema) & ","
                                                                        Query = Query & Funzioni_di_conversione.TimeToSQLString(DataOraSistema) & ")"

                                                                        '----------
                                                                        cmd = New SqlCommand(Query, cn)
                                                                        cmd.Transaction = Tran
                                                                        Try
                                                                            cmd.ExecuteNonQuery()
                                                                        Catch ex As Exception
                                                                            uscita = True
                                                                            StringaErrore = ex.Message & " (" & Me_TipoOperazione.ToString & " - 0009)"
                                                                            pipe.Send(StringaErrore.ToString)
                                                                        End Try

                                                                        '----------------------------------
                                                                        ' INSERIMENTO NELLA TABELLA DELLE OPERAZIONI
                                                                        '----------------------------------
                                                                        If uscita = False Then
                                                                            ' Each child of the list element is one operation.
                                                                            ' Row numbers, not positions, link follow-ups to
                                                                            ' operations.
                                                                            For Each NodoScorriListaOperazioni As XmlNode In NodoPrincipale.ChildNodes

                                                                                '---------------
                                                                                TipoProblema_DaXML = Funzioni_XML.RicercaInt8DaXMLObjectHeader(NodoScorriListaOperazioni, CampoTipoOperazione, TipoProblema)
                                                                                ' Each lookup receives the operation node, one of
                                                                                ' the Campo names and the variable it writes into.
                                                                                ' Its Boolean result goes to the matching _DaXML
                                                                                ' flag.
                                                                                Operazione_DaXML = Funzioni_XML.RicercaInt32DaXMLObjectHeader(NodoScorriListaOperazioni, CampoNumeroRiga, Operazione)
                                                                                DescrizioneOperazione_DaXML = Funzioni_XML.RicercaStringaDaXMLObjectHeader(NodoScorriListaOperazioni, CampoTitoloOperazione, DescrizioneOperazione)
                                                                                NoteOperazione_DaXML = Funzioni_XML.RicercaStringaDaXMLObjectHeader(NodoScorriListaOperazioni, CampoNoteOperazione, NoteOperazione)
                                                                                SIDTipoProblema1_DaXML = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(NodoScorriListaOperazioni, CampoSIDTipoProblema1, SIDTipoProblema1)
                                                                                SIDTipoProblema2_DaXML = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(NodoScorriListaOperazioni, CampoSIDTipoProblema2, SIDTipoProblema2)
                                                                                SIDTipoProblema3_DaXML = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(NodoScorriListaOperazioni, CampoSIDTipoProblema3, SIDTipoProblema3)
                                                                                TipoSelezione_DaXML = Funzioni_XML.RicercaInt8DaXMLObjectHeader(NodoScorriListaOperazioni, CampoTipoSelezione, TipoSelezione)
                                                                                SIDOggetto_DaXML = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(NodoScorriListaOperazioni, CampoSIDOggetto, SIDOggetto)
                                                                                TipoUtilizzoContratto_DaXML = Funzioni_XML.RicercaInt8DaXMLObjectHeader(NodoScorriListaOperazioni, CampoTipoUtilizzoContratto, TipoUtilizzoContratto)
                                                                                SIDContratto_DaXML = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(NodoScorriListaOperazioni, CampoSIDContratto, SIDContratto)
                                                                                SIDPriorità_DaXML = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(NodoScorriListaOperazioni, CampoSIDPriorità, SIDPriorità)
                                                                                SIDCopertura_DaXML = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(NodoScorriListaOperazioni, CampoSIDCopertura, SIDCopertura)
                                                                                TipoUtilizzoGruppoSupporto_DaXML = Funzioni_XML.RicercaInt8DaXMLObjectHeader(NodoScorriListaOperazioni, CampoTipoUtilizzoGruppoSupporto, TipoUtilizzoGruppoSupporto)
                                                                                SIDTipoGruppoSupporto1_DaXML = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(NodoScorriListaOperazioni, CampoSIDTipoGruppoSupporto1, SIDTipoGruppoSupporto1)
                                                                                SIDTipoGruppoSupporto2_DaXML = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(NodoScorriListaOperazioni, CampoSIDTipoGruppoSupporto2, SIDTipoGruppoSupporto2)
                                                                                SIDGruppoSupporto_DaXML = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(NodoScorriListaOperazioni, CampoSIDGruppoSupporto, SIDGruppoSupporto)

                                                                                '---------------
                                                                                If Operazione > 0 Then
                                                                                    ' Only rows numbered above 0 are registered and
                                                                                    ' checked. A row numbered 0 or below is still
                                                                                    ' inserted further down, with none of these checks.
                                                                                    ' NumeroRigaErrata names this row so that a
                                                                                    ' rejection below can be traced to it.
                                                                                    NumeroRigaErrata = Operazione

                                                                                    ' A row number already in the list is confirmed
                                                                                    ' here, whether it came from an earlier operation or
                                                                                    ' from a follow-up that pointed to it. Otherwise it
                                                                                    ' is added as confirmed, the True below. A follow-up
                                                                                    ' may therefore point to a row whose operation
                                                                                    ' appears later in the XML. A repeated operation row
                                                                                    ' number is not rejected at this point.
                                                                                    RigaEsistente = False
                                                                                    ' The search scans the whole list each time and does
                                                                                    ' not stop at the first match. With n operations
                                                                                    ' this costs about n²/2 comparisons, for example
                                                                                    ' roughly 5000 for 100 operations.
                                                                                    For Each OperazioneGoTo_Letta As OperazioneGoTo In ListaOperazioniGoTo
                                                                                        If OperazioneGoTo_Letta.NumeroRiga = Operazione Then
                                                                                            RigaEsistente = True
                                                                                            If OperazioneGoTo_Letta.SwOperazioneConfermata = False Then
                                                                                                OperazioneGoTo_Letta.ConfermaOperazione()
                                                                                            End If
                                                                                        End If
                                                                                    Next

                                                                                    If RigaEsistente = False Then
                                                                                        Dim NuovaOperazioneGoTo As OperazioneGoTo = New OperazioneGoTo(Operazione, True)
                                                                                        ListaOperazioniGoTo.Add(NuovaOperazioneGoTo)
                                                                                    End If

                                                                                    '------------
                                                                                    If Tran_OggettoEsistente_SIDTipoProblema1(cn, Tran, SIDOrganizzazione, SIDTipoProblema1) = False Then
                                                                                        ' Problem-type levels are checked top-down, and each
                                                                                        ' call also receives the levels above it. The first
                                                                                        ' failing level sets Ritorno to -179, -180 or -181,
                                                                                        ' and Exit For leaves the operation loop at once.
                                                                                        uscita = True
                                                                                        Ritorno = -179

                                                                                        Exit For
                                                                                    End If

                                                                                    '------------
                                                                                    If Tran_OggettoEsistente_SIDTipoProblema2(cn, Tran, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2) = False Then
                                                                                        uscita = True
                                                                                        Ritorno = -180

                                                                                        Exit For
                                                                                    End If

                                                                                    '------------
                                                                                    If Tran_OggettoEsistente_SIDTipoProblema3(cn, Tran, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3) = False Then
                                                                                        uscita = True
                                                                                        Ritorno = -181

                                                                                        Exit For
                                                                                    End If

                                                                                    '------------
                                                                                    TipoSelezioneOggetto = CType(TipoSelezione, TipoOggettoChiamata)
                                                                                    ' This call fills the Sw permission flags for this
                                                                                    ' operation's problem type. Every object, contract
                                                                                    ' and support-group check below reads those flags,
                                                                                    ' so the call must stay ahead of them.
                                                                                    Tran_CaricaAutorizzazioniPerTipoProblema(cn, Tran, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                                                                                                             SwAssegnaNessunContratto, SwAssegnaContratto, SwAssegnaContrattoPredefinito, _
                                                                                                                             SwAssegnaGruppoSupportoPredefinito, SwAssegnaServizioEnterprise, SwAssegnaPostazione, _
                                                                                                                             SwAssegnaOggettoHardware, SwAssegnaOggettoHardwarePredefinito)
                                                                                    ' An operation-level kind outside these four cases
                                                                                    ' matches no Case and passes with no object check.
                                                                                    ' The plan-level kind differs, because it was
                                                                                    ' range-checked before the loop and rejected with
                                                                                    ' -236.
                                                                                    Select Case TipoSelezioneOggetto
                                                                                        Case TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                                                                                            '*************************************
                                                                                            '  Oggetto non indicato nell'Operazione: vale quello del Piano Operativo
                                                                                            '*************************************
                                                                                            Select Case TipoSelezioneParametro
                                                                                                ' When neither the operation nor the plan names an
                                                                                                ' object kind, the row is rejected with -256, so at
                                                                                                ' least one of the two levels must choose an object
                                                                                                ' kind.
                                                                                                Case TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                                                                                                    uscita = True
                                                                                                    Ritorno = -256

                                                                                                    ' Exit For inside a Select Case leaves the enclosing
                                                                                                    ' For Each over operations, not just the Select. No
                                                                                                    ' later operation is checked or inserted after it.
                                                                                                    Exit For

                                                                                                Case TipoOggettoChiamata.OGGETTO_HARDWARE
                                                                                                    ' Hardware passes with either the specific hardware
                                                                                                    ' permission or the default hardware permission.
                                                                                                    If SwAssegnaOggettoHardware = False And SwAssegnaOggettoHardwarePredefinito = False Then
                                                                                                        uscita = True
                                                                                                        Ritorno = -240

                                                                                                        Exit For
                                                                                                    End If

                                                                                                ' The workstation and enterprise-service kinds each
                                                                                                ' need their own single permission flag. Their codes
                                                                                                ' -239 and -238 mark that the kind came from the
                                                                                                ' plan, not from the operation.
                                                                                                Case TipoOggettoChiamata.POSTAZIONE
                                                                                                    If SwAssegnaPostazione = False Then
                                                                                                        uscita = True
                                                                                                        Ritorno = -239

                                                                                                        Exit For
                                                                                                    End If

                                                                                                Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                                                                                                    If SwAssegnaServizioEnterprise = False Then
                                                                                                        uscita = True
                                                                                                        Ritorno = -238

                                                                                                        Exit For
                                                                                                    End If
                                                                                            End Select

                                                                                        ' The rules are the same as for the plan-level kind,
                                                                                        ' but with the operation-level codes -243, -242 and
                                                                                        ' -241.
                                                                                        Case TipoOggettoChiamata.OGGETTO_HARDWARE
                                                                                            If SwAssegnaOggettoHardware = False And SwAssegnaOggettoHardwarePredefinito = False Then
                                                                                                uscita = True
                                                                                                Ritorno = -243

                                                                                                Exit For
                                                                                            End If

                                                                                        Case TipoOggettoChiamata.POSTAZIONE
                                                                                            If SwAssegnaPostazione = False Then
                                                                                                uscita = True
                                                                                                Ritorno = -242

                                                                                                Exit For
                                                                                            End If

                                                                                        Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                                                                                            If SwAssegnaServizioEnterprise = False Then
                                                                                                uscita = True
                                                                                                Ritorno = -241

                                                                                                Exit For
                                                                                            End If
                                                                                    End Select

                                                                                    '------------
                                                                                    TipoUtilizzoContrattoSelezione = CType(TipoUtilizzoContratto, ChiamataTipoUtilizzoContratto)
                                                                                    ' A value outside the three cases matches no Case
                                                                                    ' and passes with no contract check.
                                                                                    Select Case TipoUtilizzoContrattoSelezione
                                                                                        ' NESSUN_CONTRATTO is allowed only when the problem
                                                                                        ' type grants the no-contract permission. Otherwise
                                                                                        ' the row is rejected with -244, even though no
                                                                                        ' contract is named.
                                                                                        Case ChiamataTipoUtilizzoContratto.NESSUN_CONTRATTO
                                                                                            '-----
                                                                                            If SwAssegnaNessunContratto = False Then
                                                                                                uscita = True
                                                                                                Ritorno = -244

                                                                                                Exit For
                                                                                            End If

                                                                                        ' A default contract needs both the contract
                                                                                        ' permission and the default-contract permission.
                                                                                        ' Either one missing gives -245.
                                                                                        Case ChiamataTipoUtilizzoContratto.CONTRATTO_PREDEFINITO
                                                                                            '-----
                                                                                            If SwAssegnaContratto = False Or SwAssegnaContrattoPredefinito = False Then
                                                                                                uscita = True
                                                                                                Ritorno = -245

                                                                                                Exit For
                                                                                            End If

                                                                                        ' A named contract is checked for existence and then
                                                                                        ' for permission, in the order contract, priority,
                                                                                        ' coverage. Priority and coverage are looked up
                                                                                        ' under the contract, so the contract check must
                                                                                        ' come first.
                                                                                        Case ChiamataTipoUtilizzoContratto.CONTRATTO_SPECIFICATO
                                                                                            '-----
                                                                                            If SwAssegnaContratto = False Then
                                                                                                ' The general contract permission is tested before
                                                                                                ' the named contract is looked up. A problem type
                                                                                                ' without that permission therefore gives -246 even
                                                                                                ' when SIDContratto does not exist.
                                                                                                uscita = True
                                                                                                Ritorno = -246

                                                                                                Exit For
                                                                                            End If

                                                                                            '*****************************
                                                                                            ' VERIFICA IDENTIFICATIVI LOGICI NEI CONFRONTI DEL "CONTRATTO"
                                                                                            '*****************************
                                                                                            If Tran_OggettoEsistente_SIDContratto(cn, Tran, SIDOrganizzazione, SIDContratto) = False Then
                                                                                                ' Existence failures use -48, -49 and -50, and
                                                                                                ' permission failures use -223, -224 and -225.
                                                                                                ' Together the codes tell which object failed
                                                                                                ' (contract, priority or coverage) and which kind of
                                                                                                ' check failed.
                                                                                                uscita = True
                                                                                                Ritorno = -48

                                                                                                Exit For
                                                                                            End If

                                                                                            '*****************************
                                                                                            ' VERIFICA DEI PERMESSI NEI CONFRONTI DEL "CONTRATTO"
                                                                                            '*****************************
                                                                                            If Tran_OggettoAutorizzato_SIDContratto(cn, Tran, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDContratto) = False Then
                                                                                                ' The permission calls receive the operation's three
                                                                                                ' problem-type levels along with the object's keys.
                                                                                                ' The existence calls receive only the organisation
                                                                                                ' and the object's keys.
                                                                                                uscita = True
                                                                                                Ritorno = -223

                                                                                                Exit For
                                                                                            End If

                                                                                            '*****************************
                                                                                            ' VERIFICA IDENTIFICATIVI LOGICI NEI CONFRONTI DELLA "PRIORITA'"
                                                                                            '*****************************
                                                                                            If Tran_OggettoEsistente_SIDPriorità(cn, Tran, SIDOrganizzazione, SIDContratto, SIDPriorità) = False Then
                                                                                                uscita = True
                                                                                                Ritorno = -49

                                                                                                Exit For
                                                                                            End If

                                                                                            '*****************************
                                                                                            ' VERIFICA DEI PERMESSI NEI CONFRONTI DELLA "PRIORITA'"
                                                                                            '*****************************
                                                                                            If Tran_OggettoAutorizzato_SIDPriorità(cn, Tran, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDContratto, SIDPriorità) = False Then
                                                                                                uscita = True
                                                                                                Ritorno = -224

                                                                                                Exit For
                                                                                            End If

                                                                                            '*****************************
                                                                                            ' VERIFICA IDENTIFICATIVI LOGICI NEI CONFRONTI DELLA "COPERTURA"
                                                                                            '*****************************
                                                                                            If Tran_OggettoEsistente_SIDCopertura(cn, Tran, SIDOrganizzazione, SIDContratto, SIDCopertura) = False Then
                                                                                                uscita = True
                                                                                                Ritorno = -50

                                                                                                Exit For
                                                                                            End If

                                                                                            '*****************************
                                                                                            ' VERIFICA DEI PERMESSI NEI CONFRONTI DELLA "COPERTURA"
                                                                                            '*****************************
                                                                                            If Tran_OggettoAutorizzato_SIDCopertura(cn, Tran, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDContratto, SIDCopertura) = False Then
                                                                                                uscita = True
                                                                                                Ritorno = -225

                                                                                                Exit For
                                                                                            End If
                                                                                    End Select

                                                                                    '------------
                                                                                    TipoUtilizzoGruppoSupportoSelezione = CType(TipoUtilizzoGruppoSupporto, ChiamataTipoUtilizzoGruppoSupporto)
                                                                                    ' GRUPPO_SUPPORTO_PREDEFINITO needs only the
                                                                                    ' default-group permission. A specified group is
                                                                                    ' checked level by level: type 1, then type 2, then
                                                                                    ' the group itself, each for existence and then
                                                                                    ' permission. A value outside both cases passes with
                                                                                    ' no check.
                                                                                    Select Case TipoUtilizzoGruppoSupportoSelezione
                                                                                        Case ChiamataTipoUtilizzoGruppoSupporto.GRUPPO_SUPPORTO_PREDEFINITO
                                                                                            '-----
                                                                                            If SwAssegnaGruppoSupportoPredefinito = False Then
                                                                                                uscita = True
                                                                                                Ritorno = -247

                                                                                                Exit For
                                                                                            End If

                                                                                        ' Unlike the contract case, no general Sw flag is
                                                                                        ' tested for a specified group. Only the existence
                                                                                        ' and permission calls decide, and their codes are
                                                                                        ' -187, -188 and -51 for existence and -226, -227
                                                                                        ' and -228 for permission.
                                                                                        Case ChiamataTipoUtilizzoGruppoSupporto.GRUPPO_SUPPORTO_SPECIFICATO
                                                                                            '-----
                                                                                            '*****************************
                                                                                            ' VERIFICA IDENTIFICATIVI LOGICI NEI CONFRONTI DEL "GRUPPO DI SUPPORTO"
                                                                                            '*****************************
                                                                                            If Tran_OggettoEsistente_SIDTipoGruppoSupporto1(cn, Tran, SIDOrganizzazione, SIDTipoGruppoSupporto1) = False Then
                                                                                                ' Type 1 is checked alone, type 2 under type 1, and
                                                                                                ' the group under both types. The order cannot be
                                                                                                ' swapped, because each lower lookup is given the
                                                                                                ' keys of the levels above it.
                                                                                                uscita = True
                                                                                                Ritorno = -187

                                                                                                Exit For
                                                                                            End If

                                                                                            '*****************************
                                                                                            ' VERIFICA DEI PERMESSI NEI CONFRONTI DELLA "GRUPPO DI SUPPORTO"
                                                                                            '*****************************
                                                                                            If Tran_OggettoAutorizzato_SIDTipoGruppoSupporto1(cn, Tran, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoGruppoSupporto1) = False Then
                                                                                                uscita = True
                                                                                                Ritorno = -226

                                                                                                Exit For
                                                                                            End If

                                                                                            '*****************************
                                                                                            ' VERIFICA IDENTIFICATIVI LOGICI NEI CONFRONTI DEL "GRUPPO DI SUPPORTO"
                                                                                            '*****************************
                                                                                            If Tran_OggettoEsistente_SIDTipoGruppoSupporto2(cn, Tran, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2) = False Then
                                                                                                uscita = True
                                                                                                Ritorno = -188

                                                                                                Exit For
                                                                                            End If

                                                                                            '*****************************
                                                                                            ' VERIFICA DEI PERMESSI NEI CONFRONTI DELLA "GRUPPO DI SUPPORTO"
                                                                                            '*****************************
                                                                                            If Tran_OggettoAutorizzato_SIDTipoGruppoSupporto2(cn, Tran, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2) = False Then
                                                                                                uscita = True
                                                                                                Ritorno = -227

                                                                                                Exit For
                                                                                            End If

                                                                                            '*****************************
                                                                                            ' VERIFICA IDENTIFICATIVI LOGICI NEI CONFRONTI DELLA "GRUPPO DI SUPPORTO"
                                                                                            '*****************************
                                                                                            If Tran_OggettoEsistente_SIDGruppoSupporto(cn, Tran, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto) = False Then
                                                                                                uscita = True
                                                                                                Ritorno = -51

                                                                                                Exit For
                                                                                            End If

                                                                                            '*****************************
                                                                                            ' VERIFICA DEI PERMESSI NEI CONFRONTI DELLA "GRUPPO DI SUPPORTO"
                                                                                            '*****************************
                                                                                            If Tran_OggettoAutorizzato_SIDGruppoSupporto(cn, Tran, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto) = False Then
                                                                                                uscita = True
                                                                                                Ritorno = -228

                                                                                                Exit For
                                                                                            End If
                                                                                    End Select
                                                                                End If

                                                                                '-------------
                                                                                Query = "insert into TipiPianoOperativoVersioniOperazioni"
                                                                                ' A rejected operation has already left the loop, so
                                                                                ' no row is written for it. Rows written for earlier
                                                                                ' operations stay in the transaction until the
                                                                                ' rollback after the loop removes them.
                                                                                Query = Query & "  (SIDOrganizzazione, SIDTipoPianoOperativo1, SIDTipoPianoOperativo2, SIDTipoPianoOperativo3,"
                                                                                Query = Query & "  MajorVersion, MinorVersion, BuildVersion,"
                                                                                Query = Query & "  NumeroRigaOperazione, TitoloOperazione, NoteOperazione, TipoOperazione,"
                                                                                Query = Query & "  SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                                Query = Query & "  TipoOggetto, SIDOggetto,"
                                                                                Query = Query & "  TipoUtilizzoContratto, SIDContratto, SIDPriorità, SIDCopertura,"
                                                                                Query = Query & "  TipoUtilizzoGruppoSupporto, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)"
                                                                                Query = Query & "  values('" & SIDOrganizzazione.ToString() & "',"
                                                                                Query = Query & "'" & SIDTipoPianoOperativo1.ToString() & "',"
                                                                                Query = Query & "'" & SIDTipoPianoOperativo2.ToString() & "',"
                                                                                Query = Query & "'" & SIDTipoPianoOperativo3.ToString() & "',"
                                                                                Query = Query & MajorVersion.ToString() & ","
                                                                                Query = Query & MinorVersion.ToString() & ","
                                                                                Query = Query & BuildVersion.ToString() & ","
                                                                                Query = Query & Operazione.ToString() & ","
                                                                                ' DescrizioneOperazione goes into TitoloOperazione,
                                                                                ' and TipoProblema a few values below goes into
                                                                                ' TipoOperazione. Each column therefore receives the
                                                                                ' XML field of the same name.
                                                                                Query = Query & "'" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(DescrizioneOperazione.ToString()) & "',"
                                                                                Query = Query & "'" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(NoteOperazione.ToString()) & "',"
                                                                                Query = Query & TipoProblema.ToString() & ","
                                                                                Query = Query & "'" & SIDTipoProblema1.ToString() & "',"
                                                                                Query = Query & "'" & SIDTipoProblema2.ToString() & "',"
                                                                                Query = Query & "'" & SIDTipoProblema3.ToString() & "',"
                                                                                ' TipoSelezione is written between quotes, unlike
                                                                                ' the other byte values. SQL Server converts that
                                                                                ' text to the column's type.
                                                                                Query = Query & "'" & TipoSelezione.ToString() & "',"
                                                                                Query = Query & "'" & SIDOggetto.ToString() & "',"
                                                                                Query = Query & TipoUtilizzoContratto.ToString() & ","
                                                                                Query = Query & "'" & SIDContratto.ToString() & "',"
                                                                                Query = Query & "'" & SIDPriorità.ToString() & "',"
                                                                                Query = Query & "'" & SIDCopertura.ToString() & "',"
                                                                                Query = Query & TipoUtilizzoGruppoSupporto.ToString() & ","
                                                                                Query = Query & "'" & SIDTipoGruppoSupporto1.ToString() & "',"
                                                                                Query = Query & "'" & SIDTipoGruppoSupporto2.ToString() & "',"
                                                                                Query = Query & "'" & SIDGruppoSupporto.ToString() & "')"

                                                                                '----------
                                                                                cmd = New SqlCommand(Query, cn)
                                                                                cmd.Transaction = Tran
                                                                                Try
                                                                                    cmd.ExecuteNonQuery()
                                                                                Catch ex As Exception
                                                                                    uscita = True
                                                                                    ' Ritorno is set here because the rollback branch
                                                                                    ' after the loop does not assign one. Without this
                                                                                    ' line, a failed insert would leave Ritorno
                                                                                    ' unassigned.
                                                                                    Ritorno = -1
                                                                                    StringaErrore = ex.Message & " (" & Me_TipoOperazione.ToString & " - 0010)"
                                                                                    pipe.Send(StringaErrore.ToString)
                                                                                End Try

                                                                                ' A failed operation insert stops the operation
                                                                                ' loop; the rollback happens after the loop.
                                                                                If uscita = True Then
                                                                                    Exit For
                                                                                End If

                                                                                '-----------------------------------
                                                                                '  INSERIMENTO DEL GOTO
                                                                                '-----------------------------------
                                                                                NodoListaOperazioniGoTo = NodoScorriListaOperazioni.ChildNodes(0)

                                                                                ' ChildNodes(0) returns Nothing when the operation
                                                                                ' node has no children. An operation without a
                                                                                ' follow-up list then moves straight on to the next
                                                                                ' operation, with nothing more inserted for it.
                                                                                If NodoListaOperazioniGoTo Is Nothing Then
                                                                                    Continue For
                                                                                End If

                                                                                ' Each child of the first child node is one
                                                                                ' follow-up. Follow-ups are checked and inserted
                                                                                ' right after their own operation, before the next
                                                                                ' operation node is read.
                                                                                For Each NodoScorriListaOperazioniGoTo As XmlNode In NodoListaOperazioniGoTo.ChildNodes

                                                                                    '---------------
                                                                                    NumeroRigaGoTo_DaXML = Funzioni_XML.RicercaInt32DaXMLObjectHeader(NodoScorriListaOperazioniGoTo, CampoNumeroRigaGoTo, NumeroRigaGoTo)
                                                                                    SIDTipoSoluzione1_DaXML = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(NodoScorriListaOperazioniGoTo, CampoSIDTipoSoluzione1, SIDTipoSoluzione1)
                                                                                    SIDTipoSoluzione2_DaXML = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(NodoScorriListaOperazioniGoTo, CampoSIDTipoSoluzione2, SIDTipoSoluzione2)
                                                                                    SIDTipoSoluzione3_DaXML = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(NodoScorriListaOperazioniGoTo, CampoSIDTipoSoluzione3, SIDTipoSoluzione3)

                                                                                    '---------------
                                                                                    If Operazione = 0 Then
                                                                                        ' For a row numbered 0, the follow-ups store null
                                                                                        ' solution types whatever the XML says; only the
                                                                                        ' target row number is kept.
                                                                                        SIDTipoSoluzione1 = GUID_NULLO
                                                                                        ' With all three solution types set to GUID_NULLO,
                                                                                        ' no solution check below can reject this follow-up,
                                                                                        ' and the row is stored with null solution types.
                                                                                        SIDTipoSoluzione2 = GUID_NULLO
                                                                                        SIDTipoSoluzione3 = GUID_NULLO
                                                                                    End If

                                                                                    '---------------
                                                                                    NumeroRigaGoToErrata = NumeroRigaGoTo
                                                                                    ' This search only registers a number and never
                                                                                    ' confirms one. Example: operation 1 has a follow-up
                                                                                    ' to row 3, so entry 3 is added unconfirmed. When
                                                                                    ' operation 3 is reached, the operation search
                                                                                    ' confirms it. A follow-up to row 0 can never be
                                                                                    ' confirmed, because only rows above 0 are
                                                                                    ' confirmed.
                                                                                    RigaEsistente = False
                                                                                    For Each OperazioneGoTo_Letta As OperazioneGoTo In ListaOperazioniGoTo
                                                                                        If OperazioneGoTo_Letta.NumeroRiga = NumeroRigaGoTo Then
                                                                                            RigaEsistente = True
                                                                                        End If
                                                                                    Next

                                                                                    ' A target that no operation has defined yet is
                                                                                    ' added as unconfirmed. It becomes confirmed if a
                                                                                    ' later operation uses that number.
                                                                                    If RigaEsistente = False Then
                                                                                        Dim NuovaOperazioneGoTo As OperazioneGoTo = New OperazioneGoTo(NumeroRigaGoTo, False)
                                                                                        ListaOperazioniGoTo.Add(NuovaOperazioneGoTo)
                                                                                    End If

                                                                                    '------------
                                                                                    If SIDTipoSoluzione1 <> GUID_NULLO And Tran_OggettoEsistente_SIDTipoSoluzione1(cn, Tran, SIDOrganizzazione, SIDTipoSoluzione1) = False Then
                                                                                        ' The If above uses And, which evaluates both sides,
                                                                                        ' so the lookup also runs for GUID_NULLO. Only a
                                                                                        ' non-null solution type whose lookup returns False
                                                                                        ' reaches this line with -248.
                                                                                        uscita = True
                                                                                        Ritorno = -248

                                                                                        Exit For
                                                                                    End If

                                                                                    '------------
                                                                                    If SIDTipoSoluzione1 <> GUID_NULLO And Tran_OggettoAutorizzato_SIDTipoSoluzione1(cn, Tran, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoSoluzione1) = False Then
                                                                                        uscita = True
                                                                                        Ritorno = -251

                                                                                        Exit For
                                                                                    End If

                                                                                    '------------
                                                                                    If SIDTipoSoluzione2 <> GUID_NULLO And Tran_OggettoEsistente_SIDTipoSoluzione2(cn, Tran, SIDOrganizzazione, SIDTipoSoluzione1, SIDTipoSoluzione2) = False Then
                                                                                        ' Each solution level is tested on its own non-null
                                                                                        ' value, so level 2 or 3 is checked even when level
                                                                                        ' 1 is GUID_NULLO. Existence codes run from -248 to
                                                                                        ' -250 and permission codes from -251 to -253.
                                                                                        uscita = True
                                                                                        Ritorno = -249

                                                                                        Exit For
                                                                                    End If

                                                                                    '------------
                                                                                    If SIDTipoSoluzione2 <> GUID_NULLO And Tran_OggettoAutorizzato_SIDTipoSoluzione2(cn, Tran, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoSoluzione1, SIDTipoSoluzione2) = False Then
                                                                                        uscita = True
                                                                                        Ritorno = -252

                                                                                        Exit For
                                                                                    End If

                                                                                    '------------
                                                                                    If SIDTipoSoluzione3 <> GUID_NULLO And Tran_OggettoEsistente_SIDTipoSoluzione3(cn, Tran, SIDOrganizzazione, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3) = False Then
                                                                                        uscita = True
                                                                                        Ritorno = -250

                                                                                        Exit For
                                                                                    End If

                                                                                    '------------
                                                                                    If SIDTipoSoluzione3 <> GUID_NULLO And Tran_OggettoAutorizzato_SIDTipoSoluzione3(cn, Tran, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3) = False Then
                                                                                        uscita = True
                                                                                        Ritorno = -253

                                                                                        Exit For
                                                                                    End If

                                                                                    '------------
                                                                                    Query = "insert into TipiPianoOperativoVersioniOperazioniAzioniSuccessive"
                                                                                    ' Follow-ups are written before their targets are
                                                                                    ' known to exist. If any target stays undefined, the
                                                                                    ' confirmation pass after the loop rolls them back
                                                                                    ' together with everything else.
                                                                                    Query = Query & "  (SIDOrganizzazione, SIDTipoPianoOperativo1, SIDTipoPianoOperativo2, SIDTipoPianoOperativo3,"
                                                                                    Query = Query & "  MajorVersion, MinorVersion, BuildVersion, NumeroRigaOperazione,"
                                                                                    Query = Query & "  SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NumeroRigaGoTo)"
                                                                                    Query = Query & "  values('" & SIDOrganizzazione.ToString() & "',"
                                                                                    Query = Query & "'" & SIDTipoPianoOperativo1.ToString() & "',"
                                                                                    Query = Query & "'" & SIDTipoPianoOperativo2.ToString() & "',"
                                                                                    Query = Query & "'" & SIDTipoPianoOperativo3.ToString() & "',"
                                                                                    Query = Query & MajorVersion.ToString() & ","
                                                                                    Query = Query & MinorVersion.ToString() & ","
                                                                                    Query = Query & BuildVersion.ToString() & ","
                                                                                    Query = Query & Operazione.ToString() & ","
                                                                                    Query = Query & "'" & SIDTipoSoluzione1.ToString() & "',"
                                                                                    Query = Query & "'" & SIDTipoSoluzione2.ToString() & "',"
                                                                                    Query = Query & "'" & SIDTipoSoluzione3.ToString() & "',"
                                                                                    ' NumeroRigaGoTo is stored as given. Whether it
                                                                                    ' names a real operation is settled only by the
                                                                                    ' confirmation pass after the loop.
                                                                                    Query = Query & NumeroRigaGoTo.ToString() & ")"

                                                                                    cmd = New SqlCommand(Query, cn)
                                                                                    cmd.Transaction = Tran
                                                                                    Try
                                                                                        cmd.ExecuteNonQuery()
                                                                                    Catch ex As Exception
                                                                                        uscita = True
                                                                                        ' As with operation rows, Ritorno is set here
                                                                                        ' because the rollback branch after the loop does
                                                                                        ' not assign one.
                                                                                        Ritorno = -1
                                                                                        StringaErrore = ex.Message & " (" & Me_TipoOperazione.ToString & " - 0011)"
                                                                                        pipe.Send(StringaErrore.ToString)
                                                                                    End Try

                                                                                    If uscita = True Then
                                                                                        Exit For
                                                                                    End If
                                                                                Next

                                                                                ' Exit For in the follow-up loop leaves only that
                                                                                ' inner loop, so uscita is tested again here to
                                                                                ' leave the operation loop as well.
                                                                                If uscita = True Then
                                                                                    Exit For
                                                                                End If
                                                                            Next
                                                                            '----------------------------------

                                                                            '-------------------
                                                                            ' TUTTE LE OPERAZIONI SONO STATE INSERITE ??
                                                                            '-------------------
                                                                            ErroreGenerico = False
                                                                            ' Every follow-up target must be defined by some
                                                                            ' operation in the same list. Any entry still
                                                                            ' unconfirmed gives -254, and NumeroRigaErrata ends
                                                                            ' on the last such row in list order. For example,
                                                                            ' if operations 1 and 2 have follow-ups to 2 and 5,
                                                                            ' row 5 is never confirmed and the whole version is
                                                                            ' rolled back.
                                                                            If uscita = False Then
                                                                            ' NumeroRigaGoToErrata is cleared so that, on -254,
                                                                            ' it does not point at the last follow-up processed.
                                                                            ' The unconfirmed row is reported through
                                                                            ' NumeroRigaErrata instead.
                                                                            NumeroRigaGoToErrata = 0

                                                                            ' NumeroRigaErrata is not reset before this pass.
                                                                            ' When every entry is confirmed, it still holds the
                                                                            ' last operation row number checked in the loop, or
                                                                            ' -1 if no row above 0 was seen.
                                                                            For Each OperazioneGoTo_Letta As OperazioneGoTo In ListaOperazioniGoTo

                                                                                If OperazioneGoTo_Letta.SwOperazioneConfermata = False Then
                                                                                    ErroreGenerico = True
                                                                                    NumeroRigaErrata = OperazioneGoTo_Letta.NumeroRiga
                                                                                End If

                                                                            Next

                                                                            If ErroreGenerico = True Then
                                                                                '----------------------------------
                                                                                '  OPERAZIONI GOTO ERRATA
                                                                                '----------------------------------
                                                                                uscita = True
                                                                                Ritorno = -254
                                                                            End If
                                                                            End If

                                                                            '--------------------------
                                                                            If uscita = False Then
                                                                                '-------------------
                                                                                Query = "update TipiPianoOperativo3"
                                                                                ' The Ultima* columns take the requested version, so
                                                                                ' creating another version needs a strictly higher
                                                                                ' number. Example: right after 2.2.0 is created, a
                                                                                ' second request for 2.2.0 takes the update branch
                                                                                ' and only rewrites that version's description and
                                                                                ' notes.
                                                                                Query = Query & " set UltimaMajorVersion = " & MajorVersion.ToString() & ","
                                                                                Query = Query & "   UltimaMinorVersion = " & MinorVersion.ToString() & ","
                                                                                Query = Query & "   UltimaBuildVersion = " & BuildVersion.ToString()
                                                                                Query = Query & " where SIDOrganizzazione" & " = '" & SIDOrganizzazione.ToString() & "'"
                                                                                Query = Query & "   and SIDTipoPianoOperativo1" & " = '" & SIDTipoPianoOperativo1.ToString() & "'"
                                                                                Query = Query & "   and SIDTipoPianoOperativo2" & " = '" & SIDTipoPianoOperativo2.ToString() & "'"
                                                                                Query = Query & "   and SIDTipoPianoOperativo3" & " = '" & SIDTipoPianoOperativo3.ToString() & "'"

                                                                                '----------
                                                                                cmd = New SqlCommand(Query, cn)
                                                                                cmd.Transaction = Tran
                                                                                Try
                                                                                    ' A failure here rolls back the version, operation
                                                                                    ' and follow-up rows together and returns -1, with
                                                                                    ' tag 0012 in StringaErrore.
                                                                                    cmd.ExecuteNonQuery()
                                                                                Catch ex As Exception
                                                                                    uscita = True
                                                                                    StringaErrore = ex.Message & " (" & Me_TipoOperazione.ToString & " - 0012)"
                                                                                    pipe.Send(StringaErrore.ToString)
                                                                                End Try

                                                                                '-------------------------------
                                                                                If uscita = False Then
                                                                                    '---------------
                                                                                    Tran.Commit()
                                                                                    ' 1 means a new version was created.
                                                                                    Ritorno = 1

                                                                                Else
                                                                                    Tran.Rollback()

                                                                                    Ritorno = -1
                                                                                    '---------------
                                                                                End If

                                                                            Else
                                                                                ' After this rollback, Ritorno keeps the code set by
                                                                                ' the check that rejected the row, such as -254 or a
                                                                                ' permission code.
                                                                                Tran.Rollback()

                                                                            End If

                                                                        Else
                                                                            Tran.Rollback()

                                                                            ' The new version row could not be inserted.
                                                                            Ritorno = -1
                                                                        End If

                                                                    Else
                                                                        '----------
                                                                        ' VERSIONE GIA' ESISTENTE: MODIFICA DESCRIZIONE E NOTE
                                                                        '----------
                                                                        GUIDLetto = GUID_NULLO

                                                                        ' Update path: only description, notes, modifier and
                                                                        ' modification date change. The operations in
                                                                        ' ListaOperazioniXML were parsed above but are not
                                                                        ' read on this path, so they never alter an existing
                                                                        ' version.
                                                                        Query = "select SIDOrganizzazione"
                                                                        Query = Query & " from TipiPianoOperativoVersioni"
                                                                        Query = Query & " where SIDOrganizzazione" & " = '" & SIDOrganizzazione.ToString() & "'"
                                                                        Query = Query & "   and SIDTipoPianoOperativo1" & " = '" & SIDTipoPianoOperativo1.ToString() & "'"
                                                                        Query = Query & "   and SIDTipoPianoOperativo2" & " = '" & SIDTipoPianoOperativo2.ToString() & "'"
                                                                        Query = Query & "   and SIDTipoPianoOperativo3" & " = '" & SIDTipoPianoOperativo3.ToString() & "'"
                                                                        Query = Query & "   and MajorVersion = " & MajorVersion.ToString()
                                                                        Query = Query & "   and MinorVersion = " & MinorVersion.ToString()
                                                                        Query = Query & "   and BuildVersion = " & BuildVersion.ToString()

                                                                        cmd = New SqlCommand(Query, cn)
                                                                        cmd.Transaction = Tran
                                                                        Try
                                                                            dr = cmd.ExecuteReader
                                                                        Catch ex As Exception
                                                                            uscita = True
                                                                            StringaErrore = ex.Message & " (" & Me_TipoOperazione.ToString & " - 0013)"
                                                                            pipe.Send(StringaErrore.ToString)
                                                                        End Try

                                                                        '---------------------
                                                                        If uscita = False Then
                                                                            With dr
                                                                                If .HasRows Then
                                                                                    .Read()
                                                                                    GUIDLetto = .GetGuid(0)
                                                                                End If
                                                                                '----------
                                                                                .Close()
                                                                            End With

                                                                            ' GUIDLetto matches only if a row exists for this
                                                                            ' exact major.minor.build version.
                                                                            If GUIDLetto = SIDOrganizzazione Then
                                                                                ' Only these four columns change.
                                                                                ' SIDOperatoreCreazione and DataCreazione keep the
                                                                                ' values written when the version was created, and
                                                                                ' the Ultima* columns of TipiPianoOperativo3 are not
                                                                                ' touched on this path.
                                                                                Query = "update TipiPianoOperativoVersioni"
                                                                                Query = Query & " set DescrizioneVersionePianoOperativo = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(DescrizioneVersionePianoOperativo.ToString()) & "',"
                                                                                Query = Query & "   NoteVersionePianoOperativo = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(NoteVersionePianoOperativo.ToString()) & "',"
                                                                                Query = Query & "   SIDOperatoreModifica = " & Funzioni_di_conversione.BinaryToSQLString(MascheraSistema) & ","
                                                                                ' DataModifica is the single instant read at the
                                                                                ' start of the call, not the time at which this
                                                                                ' statement runs.
                                                                                Query = Query & "   DataModifica = " & Funzioni_di_conversione.TimeToSQLString(DataOraSistema)
                                                                                Query = Query & " where SIDOrganizzazione" & " = '" & SIDOrganizzazione.ToString() & "'"
                                                                                Query = Query & "   and SIDTipoPianoOperativo1" & " = '" & SIDTipoPianoOperativo1.ToString() & "'"
                                                                                Query = Query & "   and SIDTipoPianoOperativo2" & " = '" & SIDTipoPianoOperativo2.ToString() & "'"
                                                                                Query = Query & "   and SIDTipoPianoOperativo3" & " = '" & SIDTipoPianoOperativo3.ToString() & "'"
                                                                                Query = Query & "   and MajorVersion = " & MajorVersion.ToString()
                                                                                Query = Query & "   and MinorVersion = " & MinorVersion.ToString()
                                                                                Query = Query & "   and BuildVersion = " & BuildVersion.ToString()

                                                                                '----------
                                                                                cmd = New SqlCommand(Query, cn)
                                                                                cmd.Transaction = Tran
                                                                                Try
                                                                                    cmd.ExecuteNonQuery()
                                                                                Catch ex As Exception
                                                                                    uscita = True
                                                                                    StringaErrore = ex.Message & " (" & Me_TipoOperazione.ToString & " - 0014)"
                                                                                    pipe.Send(StringaErrore.ToString)
                                                                                End Try

                                                                                '-------------------------------
                                                                                If uscita = False Then
                                                                                    Tran.Commit()
                                                                                    ' 2 means an existing version was updated.
                                                                                    Ritorno = 2
                                                                                Else
                                                                                    Tran.Rollback()

                                                                                    Ritorno = -1
                                                                                End If
                                                                            Else
                                                                                '----------
                                                                                ' VERSIONE NON ESISTENTE
                                                                                '----------
                                                                                Tran.Rollback()

                                                                                Ritorno = -205
                                                                            End If
                                                                        Else
                                                                            ' A failed lookup here is reported as -205, the same
                                                                            ' as a missing version, with StringaErrore also set.
                                                                            Tran.Rollback()

                                                                            Ritorno = -205
                                                                        End If
                                                                    End If
                                                                Else
                                                                    Tran.Rollback()

                                                                    Ritorno = -236
                                                                End If
                                                            Else
                                                                '----------
                                                                Tran.Rollback()

                                                                ' No plan type with these three keys exists in this
                                                                ' organization.
                                                                Ritorno = -204
                                                                '----------
                                                            End If
                                                        Else
                                                            ' The plan-type query failed, and StringaErrore
                                                            ' carries tag 0008.
                                                            Tran.Rollback()

                                                            Ritorno = -1
                                                        End If
                                                        '----------------------
                                                    Else
                                                        '---------------
                                                        Tran.Rollback()

                                                        ' Plan types keyed by GUID_SISTEMA are refused.
                                                        Ritorno = -7
                                                        '---------------
                                                    End If
                                                Else
                                                    '---------------
                                                    ' HOME SERVER SBAGLIATO
                                                    '---------------
                                                    Tran.Rollback()

                                                    Ritorno = -6
                                                    '---------------
                                                End If
                                            Else
                                                '-------------------
                                                ' ID Organizzazione NON CORRETTO
                                                '-------------------
                                                Tran.Rollback()

                                                ' Reached when no organisation row was found, or
                                                ' when SIDOrganizzazione is GUID_NULLO, which the
                                                ' extra test refuses even though it equals the reset
                                                ' value.
                                                Ritorno = -5
                                                '-------------------
                                            End If
                                        Else
                                            ' The organisation query itself failed, and
                                            ' StringaErrore carries tag 0007.
                                            Tran.Rollback()

                                            Ritorno = -1
                                        End If
                                    Else
                                        '---------------
                                        Tran.Rollback()

                                        ' Configurazione.InAggiornamento is True, or the table is
                                        ' empty.
                                        Ritorno = -4
                                        '---------------
                                    End If
                                Else
                                    ' Reading Configurazione failed, and StringaErrore carries tag
                                    ' 0006.
                                    Tran.Rollback()

                                    Ritorno = -1
                                End If
                            Else
                                '----------
                                Tran.Rollback()

                                ' The answer from LX001 did not match the year-based value.
                                Ritorno = -3
                                '----------
                            End If
                        Else
                            ' Running LX001 failed, so its answer was never compared.
                            ' StringaErrore carries tag 0005.
                            Tran.Rollback()

                            Ritorno = -1
                        End If
                    Else
                        ' The LX001 command could not be set up, and StringaErrore carries tag
                        ' 0004.
                        Tran.Rollback()

                        Ritorno = -1
                    End If
                Else
                    ' The server-name and SID query failed.
                    Tran.Rollback()

                    Ritorno = -1
                End If
                Finally
                    ' Dispose closes the connection. On normal paths, Tran has already been
                    ' committed or rolled back by the branch that ended the run.
                    cn.Dispose()
                End Try
            Else
                ' Reading the root element failed. No connection has been opened yet, so there is no rollback.
                Ritorno = -1
            End If
        Else
            ' The XML could not be loaded, or the argument was NULL. There is nothing to roll
            ' back.
            Ritorno = -1
        End If

    End Sub
#End Region

End Class
