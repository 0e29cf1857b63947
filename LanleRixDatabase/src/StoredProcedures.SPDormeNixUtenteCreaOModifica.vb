' Creates or refreshes a workstation row in Postazioni for a connector. It runs inside SQL Server
' as a CLR procedure, using the caller's own session and a single transaction. Fields come from
' MainXMLObject. The caller, a date handshake with LX007, the Configurazione lock, the
' organisation and the connector are then checked in turn. After that the workstation is either
' filed in AggiornamentoConnettoriPostazioniApprovate to wait for approval, or handed to LX012,
' which answers 18 to create it or 17 to update it. Creating may first add a minimal manager
' workstation, and updating may write field-level change logs, before a Commit or Rollback sets
' Ritorno.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server
Imports System.Runtime.InteropServices

Partial Public Class StoredProcedures
    ''' <summary>
    ''' SqlProcedure exposes this shared method to SQL Server as a CLR stored procedure, and the two
    ''' Out ByRef parameters become OUTPUT parameters. Ritorno returns 1 for the rights probe, 1 or
    ''' 19 after a creation and 2 after an update. Negative codes mark refusals and failures. Any
    ''' other code LX012 answers is passed back unchanged. StringaErrore carries the step-tagged
    ''' error text. MaxSize -1 on NoteApprovazione lets the notes exceed the ordinary fixed length
    ''' of an nvarchar parameter.
    ''' </summary>
    <SqlProcedure()> _
    Public Shared Sub SPDormeNixUtenteCreaOModifica(<Out()> ByRef Ritorno As SqlTypes.SqlInt32, <Out()> ByRef StringaErrore As SqlTypes.SqlString, _
                                                    ByVal SwTestaDirittiEsecuzione As SqlTypes.SqlBoolean, _
                                                    ByVal GUIDConnettore As SqlTypes.SqlGuid, _
                                                    ByVal NomeServerConnettore As SqlTypes.SqlString, _
                                                    ByVal GUIDSoftwareClient As SqlTypes.SqlGuid, _
                                                    ByVal VersioneSoftwareClient As SqlTypes.SqlString, _
                                                    ByVal GUIDOggetto As SqlTypes.SqlGuid, _
                                                    <SqlFacet(MaxSize:=-1)> ByVal NoteApprovazione As SqlTypes.SqlString, _
                                                    ByVal SIDOrganizzazioneLimite As SqlTypes.SqlGuid, _
                                                    ByVal SwCreaPostazioniNuoveInIngresso As SqlTypes.SqlBoolean, _
                                                    ByVal LimitePostazioniNuoveInIngresso As SqlTypes.SqlInt16, _
                                                    ByVal DominioWorkGroupLimite As SqlTypes.SqlString, _
                                                    ByVal UniquenessType As SqlTypes.SqlInt16, _
                                                    ByVal MainXMLObject As SqlTypes.SqlXml)
        ' Used only to label error texts. Its ToString opens every message built in the Catch
        ' blocks, followed by the four-digit step number, so a message received by the caller
        ' names both this procedure and the step that failed.
        Dim NomeProcedura As TipoProcedura = TipoProcedura.SPDormeNixUtenteCreaOModifica
        Dim mySqlCommand As SqlCommand = Nothing
        ' Stays Nothing until the context connection is created further down. The Finally block
        ' tests it for Nothing, which covers the early return for SwTestaDirittiEsecuzione and any
        ' exception raised before the connection exists, such as one from building the uniqueness
        ' text.
        Dim TempConnessione As SqlConnection
        ' Captured once with Date.Now. The same instant feeds the three LX007 handshakes and the
        ' year check that validates them. It is also the contact, creation, modification and log
        ' time of every row this call writes, so all rows from one call carry one time.
        Dim DataOraAdesso As DateTime
        ' Holds DataOraApprovazione from the approval list. When that column is NULL, the read
        ' throws and DATA_DUMMY is stored instead, which later means the workstation is listed but
        ' still waiting for approval (Ritorno -171).
        Dim DataApprovazione As SqlTypes.SqlDateTime
        Dim ProgressivoDataOraAdesso1 As Integer
        Dim ProgressivoDataOraAdesso2 As Integer
        ' Receives the @O_P03 output of each LX007 call. It must equal (year of DataOraAdesso *
        ' MOLTIPLICATORE) Mod DIVISORECORRETTO. Any other value stops the current stage with
        ' Ritorno -3 and a rollback.
        Dim ControlloCongruenzaProgressivoDataOra As Integer
        ' Name of the stored procedure used for the date handshake. It is called at most three
        ' times: once before any table is read, once after a manager workstation is inserted and
        ' once after the user's own workstation is inserted.
        Dim NomeStoredProcedureProgressivo As String = "LX007"
        ' Sticky failure flag for the main chain of commands. Each inner Catch sets it and nothing
        ' resets it, so every later step is skipped and the matching Else rolls back with -1. The
        ' per-field log inserts report their failures through SwErroreEliminazioneLogContemporanei
        ' instead.
        Dim ErroreSql As Boolean
        Dim transazione As SqlTransaction
        Dim myConfServerName As String = ""
        ' New Byte(85) {} allocates 86 bytes, since 85 is the upper bound. The array is replaced
        ' at step 1 by the SID of the original login, or by a fixed literal when that read fails.
        ' It is then written as creator and modifier of every Postazioni row and log header this
        ' call writes.
        Dim myConfSidOperatore As Byte() = New Byte(85) {}
        Dim myConfLoginName As String = ""
        Dim ParamProgressivoData1 As SqlParameter
        Dim ParamProgressivoData2 As SqlParameter
        Dim ParamProgressivoData As SqlParameter
        ' Set just before each database step and used as the four-digit tag in error texts. The
        ' outer Catch reports the last value reached, which locates an unexpected exception. Steps
        ' 20 to 30 are the per-field log inserts, and 21 is used by three of them: prefix,
        ' description and role.
        Dim ProgressivoPassoLogica As Short = 0
        ' Column index walked along a reader row. Each Get call is followed by += 1, so the order
        ' of reads must match the column order of the SELECT. Adding or moving a column in a query
        ' means moving its read to the same position.
        Dim CurrentDBPointer As Integer
        ' Starts True so that a Configurazione table without rows is treated like an update in
        ' progress. That case is refused with Ritorno -4 and a rollback, exactly as when
        ' InAggiornamento is set.
        Dim SwAggiornamentoInCorso As Boolean = True
        Dim MyOrgSIDOrganizzazione As Guid
        Dim myOrgHomeServer As String = ""
        Dim myOrgHardwareServerModifica As String = ""
        Dim myOrgAttivaLogPostazioni As Boolean = False
        ' Stays GUID_NULLO unless step 6 finds the connector row, in which case it takes that
        ' row's GUIDConnettore. Comparing it with the GUIDConnettore parameter is how found is
        ' told apart from not found.
        Dim SIDConnettoreNew As Guid
        ' Despite its name, this holds the GUIDOggetto column of the approval row read at step 7.
        ' Its equality with the GUIDOggetto parameter is the test for an existing approval entry,
        ' and it is preset to GUID_NULLO before the read.
        Dim SIDOperatoreConnettoreFromPostazioneApprovata As Guid
        ' Takes the SIDPostazione column of the approval row, which is GUID_NULLO when the column
        ' is NULL. When it is set, LX012 is bypassed with a fixed 17 and step 17 addresses the
        ' existing row by this key. Step 17 then overwrites it with the key of the row actually
        ' found.
        Dim SIDPostazioneTrovata As Guid
        Dim SIDPostazioneNew As Guid
        ' The SIDPostazione of the manager's workstation, either found at step 11 or created at
        ' step 12. It is written as SIDPostazioneManager on insert. On update it is written only
        ' when it is not GUID_NULLO, so an existing manager link is never cleared here.
        Dim SIDOperatoreManager As Guid
        Dim SIDOrganizzazionePostazione As Guid
        ' Loaded from the ManageWorkstations column of AggiornamentoConnettori. When it is False,
        ' the connector may not manage workstations: Ritorno is set to -177 and the transaction is
        ' committed with nothing written.
        Dim ConnectorLimitUsersExceeded As Boolean = False
        ' Loaded from the ApprovazioneClientRichiesta column. True sends the workstation through
        ' the approval list and needs a GUIDOggetto. False lets it go straight to LX012. The
        ' preset False also applies when the connector row is missing.
        Dim ConnectorsAutomaticRegistrationAllowed As Boolean = False
        ' Gate to the LX012 stage. It becomes True when approval is not required, or when the
        ' approval row carries an approval date. While it stays False, the code already in Ritorno
        ' is kept, with a commit or, after an SQL error, a rollback.
        Dim SwPostazioneInTransito As Boolean = False
        ' Despite its name, True means the manager stage failed and Ritorno already holds -3 or
        ' -1. The create and update stages then do not run, and the transaction is rolled back.
        ' False lets them run.
        Dim SwPostazionePresentePerUniquenessOK As Boolean = False
        Dim SwNotificaAdmin As Boolean = False
        Dim SwNotificaManager As Boolean = False
        ' One reader variable is reused for every query. Each reader is closed before the next
        ' command is built, because this connection cannot run another command while a reader on
        ' it is still open. The outer Catch closes any reader an exception left open.
        Dim InternalRecordSet As SqlDataReader = Nothing
        Dim SQLQuery As String = ""
        Dim NomeParametro As String = ""
        ' SqlContext.Pipe sends each error text to the calling session as an informational
        ' message, in addition to placing it in StringaErrore, so the text is visible even when
        ' the caller only reads messages.
        Dim MyPipe As SqlPipe = SqlContext.Pipe
        ' The Int16 parameter is converted to WorkstationObjectUniquenessType on declaration. This
        ' runs before the Try block, so an exception here, for instance from a Null
        ' UniquenessType, reaches the caller without Ritorno or StringaErrore being set.
        Dim UniquenessPostazione As WorkstationObjectUniquenessType = CType(CShort(UniquenessType), WorkstationObjectUniquenessType)
        ' Filled at start-up by StringaUniquenessPostazione. At step 17 this text is appended
        ' after 'from Postazioni' to find the existing workstation by the configured uniqueness
        ' rule when no direct SIDPostazione is known.
        Dim StringaUniquenessPostazione As String = ""
        Dim UtenteDominioWorkgroup As String = ""
        ' Holds SIDUtenteDominioAssociato as stored on the workstation. The next variable holds
        ' the SID that suser_sid resolves for the incoming user. Either becomes Nothing when its
        ' column is NULL. Both are compared through BinaryToSQLString to decide whether the
        ' associated domain user changed.
        Dim UtenteDominioDBAssociato As Byte() = New Byte(85) {}
        Dim DominioWorkGroupOperatore As Byte() = New Byte(85) {}
        ' Last change number stored on the workstation. It is incremented once before the log
        ' header is written, and that single number is shared by the header and every detail row.
        ' Step 31 stores it back. For example, a stored 4 makes every row of the change number 5,
        ' and the workstation then holds 5.
        Dim UltimoProgressivoModificaDBAssociato As Integer = 0
        ' Becomes True when any supplied field differs from the stored value after trimming, or
        ' when a new manager link differs from the stored one. Only then can change-log rows be
        ' written. With it False, the update commits straight away with Ritorno 2.
        Dim SwUpdPerEliminato As Boolean = False
        ' Set when a single per-field log insert fails. Every later detail insert and the step 31
        ' update of the change number are then skipped. ErroreSql is left False, however, so the
        ' station update and the log header are still committed with Ritorno 2.
        Dim SwErroreEliminazioneLogContemporanei As Boolean = False

        ' Values of the workstation read from MainXMLObject. They start as empty SqlStrings rather
        ' than Null, so the Trim and Left calls below operate on text. They are truncated before
        ' any SQL is built from them.
        Dim DominioWorkgroupPostazione As SqlTypes.SqlString = ""
        Dim NomeUtentePostazione As SqlTypes.SqlString = ""
        Dim PrefissoPostazione As SqlTypes.SqlString = ""
        Dim DescrizionePostazione As SqlTypes.SqlString = ""
        Dim RuoloPostazione As SqlTypes.SqlString
        Dim TelefonoUtente As SqlTypes.SqlString = ""
        Dim TelefonoUtente2 As SqlTypes.SqlString = ""
        Dim TelefonoMobileUtente As SqlTypes.SqlString = ""
        Dim TelefonoFaxUtente As SqlTypes.SqlString = ""
        Dim TelefonoAbitazione As SqlTypes.SqlString = ""
        Dim TelefonoAbitazione2 As SqlTypes.SqlString = ""
        Dim eMailUtente As SqlTypes.SqlString = ""
        Dim DipartimentoUtente As SqlTypes.SqlString = ""
        Dim MatricolaAziendale As SqlTypes.SqlString = ""
        Dim NotePostazione As SqlTypes.SqlString = ""
        Dim ImmagineUtente As SqlTypes.SqlString = ""
        Dim ManagerDescrizionePostazione As SqlTypes.SqlString = ""
        Dim ManagerDominioWorkgroup As SqlTypes.SqlString = ""
        Dim ManagerNomeUtente As SqlTypes.SqlString = ""
        Dim ManagerMatricolaAziendale As SqlTypes.SqlString = ""

        ' Values read from the existing Postazioni row at step 17 and trimmed as read. Each one is
        ' compared with its incoming counterpart to decide whether the field changed and which
        ' detail log rows to write.
        Dim DescrizionePostazioneDBAssociata As SqlTypes.SqlString
        Dim DipartimentoPostazioneDBAssociato As SqlTypes.SqlString
        Dim EMailDBAssociata As SqlTypes.SqlString
        Dim MatricolaAziendaleDBAssociata As SqlTypes.SqlString
        Dim NotePostazioneDBAssociata As SqlTypes.SqlString
        Dim PrefissoPostazioneDBAssociato As SqlTypes.SqlString
        Dim RuoloPostazioneDBAssociato As SqlTypes.SqlString
        Dim SIDOperatoreManagerDBAssociato As SqlTypes.SqlGuid
        Dim TelefonoPostazioneDBAssociato As SqlTypes.SqlString
        Dim TelefonoPostazione2DBAssociato As SqlTypes.SqlString
        Dim TelefonoAbitazione1DBAssociato As SqlTypes.SqlString
        Dim TelefonoAbitazione2DBAssociato As SqlTypes.SqlString
        Dim TelefonoFaxPostazioneDBAssociato As SqlTypes.SqlString
        Dim TelefonoMobilePostazioneDBAssociato As SqlTypes.SqlString

        ' Each flag keeps the Boolean returned by RicercaStringaDaMainXMLObject for its field. The
        ' UPDATE at step 18 writes and compares only the fields whose flag is True, so a field the
        ' lookup does not report keeps its stored value.
        Dim SwDominioWorkgroup As Boolean = False
        Dim SwNomeUtente As Boolean = False
        Dim SwPrefisso As Boolean = False
        Dim SwDescrizionePostazione As Boolean = False
        Dim SwRuolo As Boolean = False
        Dim SwTelefono As Boolean = False
        Dim SwTelefono2 As Boolean = False
        Dim SwTelefonoMobile As Boolean = False
        Dim SwTelefonoFax As Boolean = False
        Dim SwTelefonoAbitazione As Boolean = False
        Dim SwTelefonoAbitazione2 As Boolean = False
        Dim SwEMail As Boolean = False
        Dim SwDipartimento As Boolean = False
        Dim SwMatricolaAziendale As Boolean = False
        Dim SwNotePostazione As Boolean = False
        Dim SwImmagineUtente As Boolean = False
        Dim SwSIDPostazioneManager As Boolean = False
        Dim SwManagerDominioWorkgroup As Boolean = False
        Dim SwManagerNomeUtente As Boolean = False
        Dim SwManagerMatricolaAziendale As Boolean = False

        ' Element names handed to RicercaStringaDaMainXMLObject to locate each value in
        ' MainXMLObject. Renaming one changes which XML element feeds the matching variable and
        ' flag.
        Dim NomeCampoDominioWorkgroupPostazione As String = "DominioWorkgroup"
        Dim NomeCampoNomeUtentePostazione As String = "NomeUtente"
        Dim NomeCampoPrefissoPostazione As String = "Prefisso"
        Dim NomeCampoDescrizionePostazione As String = "DescrizionePostazione"
        Dim NomeCampoRuoloPostazione As String = "Ruolo"
        Dim NomeCampoTelefonoPostazione1 As String = "Telefono"
        Dim NomeCampoTelefonoPostazione2 As String = "Telefono2"
        Dim NomeCampoTelefonoCellulare As String = "TelefonoMobile"
        Dim NomeCampoTelefonoFax As String = "TelefonoFax"
        Dim NomeCampoTelefonoAbitazione1 As String = "TelefonoAbitazione"
        Dim NomeCampoTelefonoAbitazione2 As String = "TelefonoAbitazione2"
        Dim NomeCampoEMailPostazione As String = "eMail"
        Dim NomeCampoDipartimentoPostazione As String = "Dipartimento"
        Dim NomeCampoMatricolaAziendalePostazione As String = "MatricolaAziendale"
        Dim NomeCampoNotePostazione As String = "NotePostazione"
        Dim NomeCampoImmagineUtentePostazione As String = "ImmagineUtente"
        Dim NomeCampoManagerDescrizionePostazione As String = "ManagerDescrizionePostazione"
        Dim NomeCampoManagerDominioWorkgroup As String = "ManagerDominioWorkgroup"
        Dim NomeCampoManagerNomeUtente As String = "ManagerNomeUtente"
        Dim NomeCampoManagerMatricolaAziendale As String = "ManagerMatricolaAziendale"

        ' The whole body runs in one Try. The inner Try blocks turn command failures into
        ' ErroreSql and a -1 outcome. Any other exception, such as a NULL read with GetString or
        ' GetBoolean, ends in the outer Catch, which rolls back and returns -1.
        Try
            ' A True SwTestaDirittiEsecuzione only probes whether the caller may run the
            ' procedure. It returns 1 with an empty error text before any connection, transaction,
            ' XML read or table access takes place.
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                Ritorno = 1
                ' Exit Sub inside the Try still runs the Finally block. At that point
                ' TempConnessione is Nothing, so nothing is disposed.
                Exit Sub
            End If

            ' Day and month of the same DataOraAdesso become the two LX007 inputs. For the 9th of
            ' March, input 1 is (9 * MOLTIPLICATORE) Mod DIVISORE1 and input 2 is (3 *
            ' MOLTIPLICATORE) Mod DIVISORE2. The year is only used to check the output.
            DataOraAdesso = Date.Now
            ProgressivoDataOraAdesso1 = (DatePart(DateInterval.Day, DataOraAdesso) * MOLTIPLICATORE) Mod DIVISORE1
            ProgressivoDataOraAdesso2 = (DatePart(DateInterval.Month, DataOraAdesso) * MOLTIPLICATORE) Mod DIVISORE2

            ' Each call looks one element up in MainXMLObject, writes its text into the ByRef
            ' variable and returns the flag kept for that field. The order of the calls does not
            ' matter, since each fills its own pair.
            SwDominioWorkgroup = RicercaStringaDaMainXMLObject(MainXMLObject, NomeCampoDominioWorkgroupPostazione, DominioWorkgroupPostazione)
            SwNomeUtente = RicercaStringaDaMainXMLObject(MainXMLObject, NomeCampoNomeUtentePostazione, NomeUtentePostazione)
            SwPrefisso = RicercaStringaDaMainXMLObject(MainXMLObject, NomeCampoPrefissoPostazione, PrefissoPostazione)
            SwDescrizionePostazione = RicercaStringaDaMainXMLObject(MainXMLObject, NomeCampoDescrizionePostazione, DescrizionePostazione)
            SwRuolo = RicercaStringaDaMainXMLObject(MainXMLObject, NomeCampoRuoloPostazione, RuoloPostazione)
            SwTelefono = RicercaStringaDaMainXMLObject(MainXMLObject, NomeCampoTelefonoPostazione1, TelefonoUtente)
            SwTelefono2 = RicercaStringaDaMainXMLObject(MainXMLObject, NomeCampoTelefonoPostazione2, TelefonoUtente2)
            SwTelefonoMobile = RicercaStringaDaMainXMLObject(MainXMLObject, NomeCampoTelefonoCellulare, TelefonoMobileUtente)
            SwTelefonoFax = RicercaStringaDaMainXMLObject(MainXMLObject, NomeCampoTelefonoFax, TelefonoFaxUtente)
            SwTelefonoAbitazione = RicercaStringaDaMainXMLObject(MainXMLObject, NomeCampoTelefonoAbitazione1, TelefonoAbitazione)
            SwTelefonoAbitazione2 = RicercaStringaDaMainXMLObject(MainXMLObject, NomeCampoTelefonoAbitazione2, TelefonoAbitazione2)
            SwEMail = RicercaStringaDaMainXMLObject(MainXMLObject, NomeCampoEMailPostazione, eMailUtente)
            SwDipartimento = RicercaStringaDaMainXMLObject(MainXMLObject, NomeCampoDipartimentoPostazione, DipartimentoUtente)
            SwMatricolaAziendale = RicercaStringaDaMainXMLObject(MainXMLObject, NomeCampoMatricolaAziendalePostazione, MatricolaAziendale)
            SwNotePostazione = RicercaStringaDaMainXMLObject(MainXMLObject, NomeCampoNotePostazione, NotePostazione)
            SwImmagineUtente = RicercaStringaDaMainXMLObject(MainXMLObject, NomeCampoImmagineUtentePostazione, ImmagineUtente)

            ' A blank image, whether missing or sent empty, is replaced by the default image
            ' string before any flag is tested. As a result, an image element present but blank
            ' writes the default image when the existing row is updated.
            If ImmagineUtente.ToString.Trim = "" Then
                ImmagineUtente = STRINGA_IMMAGINE_UTENTE_PREDEFINITO
            End If

            ' The four manager values describe the user's manager in the form required by
            ' UniquenessPostazione. Only the value or values matching the active rule are used to
            ' find or create the manager's workstation, and the others are ignored.
            SwSIDPostazioneManager = RicercaStringaDaMainXMLObject(MainXMLObject, NomeCampoManagerDescrizionePostazione, ManagerDescrizionePostazione)
            SwManagerDominioWorkgroup = RicercaStringaDaMainXMLObject(MainXMLObject, NomeCampoManagerDominioWorkgroup, ManagerDominioWorkgroup)
            SwManagerNomeUtente = RicercaStringaDaMainXMLObject(MainXMLObject, NomeCampoManagerNomeUtente, ManagerNomeUtente)
            SwManagerMatricolaAziendale = RicercaStringaDaMainXMLObject(MainXMLObject, NomeCampoManagerMatricolaAziendale, ManagerMatricolaAziendale)

            ' Every text is cut to a fixed length before use. For example, a 70-character user
            ' name keeps its first 64 characters. The limits are 100 for domains, descriptions,
            ' role, e-mail and department, 64 for user names, 20 for phones and registration
            ' numbers, and 10 for the prefix. NotePostazione and ImmagineUtente are not cut.
            DominioWorkgroupPostazione = Left(DominioWorkgroupPostazione.ToString(), 100)
            NomeUtentePostazione = Left(NomeUtentePostazione.ToString(), 64)
            PrefissoPostazione = Left(CStr(PrefissoPostazione), 10)
            DescrizionePostazione = Left(DescrizionePostazione.ToString(), 100)
            RuoloPostazione = Left(CStr(RuoloPostazione), 100)
            eMailUtente = Left(eMailUtente.ToString(), 100)
            TelefonoUtente = Left(TelefonoUtente.ToString(), 20)
            TelefonoUtente2 = Left(TelefonoUtente2.ToString(), 20)
            TelefonoMobileUtente = Left(TelefonoMobileUtente.ToString(), 20)
            TelefonoFaxUtente = Left(TelefonoFaxUtente.ToString(), 20)
            TelefonoAbitazione = Left(TelefonoAbitazione.ToString(), 20)
            TelefonoAbitazione2 = Left(TelefonoAbitazione2.ToString(), 20)
            DipartimentoUtente = Left(DipartimentoUtente.ToString(), 100)
            MatricolaAziendale = Left(CStr(MatricolaAziendale), 20)
            ManagerDescrizionePostazione = Left(ManagerDescrizionePostazione.ToString(), 100)
            ManagerDominioWorkgroup = Left(ManagerDominioWorkgroup.ToString(), 100)
            ManagerNomeUtente = Left(ManagerNomeUtente.ToString(), 64)
            ManagerMatricolaAziendale = Left(ManagerMatricolaAziendale.ToString(), 20)
            ' The limiting domain is cut to 100 characters as well. It is cut before it is used in
            ' the uniqueness text below and in the LX012 call.
            DominioWorkGroupLimite = Left(DominioWorkGroupLimite.ToString(), 100)

            ' Built before the connection opens, from the truncated values, the uniqueness type,
            ' the organisation limit and the limiting domain. The text is used only at step 17, as
            ' the filter after 'from Postazioni', when no direct SIDPostazione is available.
            StringaUniquenessPostazione = AAA_Funzioni_Visual_Basic_Mail_connettori.StringaUniquenessPostazione(UniquenessPostazione, CType(SIDOrganizzazioneLimite, Guid), CStr(DominioWorkGroupLimite), DescrizionePostazione.ToString, DominioWorkgroupPostazione.ToString, NomeUtentePostazione.ToString, MatricolaAziendale.ToString)

            ' The context connection runs inside the caller's own session, so the commands below
            ' see the caller's data, and original_login() returns the caller's login.
            TempConnessione = New SqlConnection("context connection=true")
            TempConnessione.Open()

            ' One transaction covers every write of this call. Each command below is attached to
            ' it through its Transaction property, which ADO.NET requires for commands on a
            ' connection that has a pending local transaction.
            transazione = TempConnessione.BeginTransaction()

            ' Step 1 reads the server name, the SID of the original login and that login's name.
            ' The SID becomes creator and modifier of the written rows. The server name is matched
            ' against the organisation's HomeServer and HardwareServerModifica.
            SQLQuery = "select @@servername, suser_sid(original_login()), original_login()"
            mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
            mySqlCommand.Transaction = transazione

            ' The step number is set before the command runs so that the Catch below can tag its
            ' message. A failure here tags the text 0001 and ends in a rollback with -1.
            ProgressivoPassoLogica = 1

            Try
                InternalRecordSet = mySqlCommand.ExecuteReader
            Catch ex As Exception
                ErroreSql = True
                ' Right("0000" & step, 4) pads the step number to four digits: step 1 gives 0001
                ' and step 12 gives 0012. The same pattern is used after every command, and the
                ' text goes both to StringaErrore and to the caller through the pipe.
                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                MyPipe.Send(StringaErrore.ToString)
            End Try

            If ErroreSql = False Then
                With InternalRecordSet
                    ' With no row, the defaults stay: an empty server name, an empty login and the
                    ' initial 86-byte SID array.
                    If .HasRows = True Then
                        Call .Read()
                        ' Trimmed and upper-cased here, so that later tests against HomeServer and
                        ' HardwareServerModifica, which are upper-cased too, ignore case and
                        ' padding.
                        myConfServerName = .GetString(0).Trim.ToUpper
                        Try
                            ' CType to Byte() throws when the value is DBNull, which is what
                            ' suser_sid returns when the login has no SID. The Catch then
                            ' substitutes a fixed SID literal, so a row stamp is always present.
                            myConfSidOperatore = CType(.GetValue(1), Byte())
                        Catch ex As Exception
                            myConfSidOperatore = StringToBinary("0x010100000000000512000000")
                        End Try
                        Try
                            myConfLoginName = .GetString(2).Trim
                        Catch ex As Exception
                            myConfLoginName = ""
                        End Try
                    End If
                    .Close()
                End With

                ProgressivoPassoLogica = 2

                Try
                    ' Step 2 only creates the LX007 command. If creating it throws, ErroreSql is
                    ' set and the matching Else rolls back with -1.
                    mySqlCommand = New SqlCommand(NomeStoredProcedureProgressivo, TempConnessione)
                    mySqlCommand.CommandType = CommandType.StoredProcedure
                    mySqlCommand.Transaction = transazione
                Catch ex As Exception
                    ErroreSql = True
                    StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                    MyPipe.Send(StringaErrore.ToString)
                End Try

                If ErroreSql = False Then

                    ' The names must match the parameters LX007 declares: two inputs derived from
                    ' day and month, and one output that is read back after execution.
                    NomeParametro = "@I_P01"
                    ParamProgressivoData1 = mySqlCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
                    ParamProgressivoData1.Value = ProgressivoDataOraAdesso1
                    ParamProgressivoData1.Direction = ParameterDirection.Input

                    NomeParametro = "@I_P02"
                    ParamProgressivoData2 = mySqlCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
                    ParamProgressivoData2.Value = ProgressivoDataOraAdesso2
                    ParamProgressivoData2.Direction = ParameterDirection.Input

                    NomeParametro = "@O_P03"
                    ParamProgressivoData = mySqlCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
                    ParamProgressivoData.Direction = ParameterDirection.Output

                    ProgressivoPassoLogica = 3

                    Try
                        ' Step 3 executes LX007. A failure leaves ErroreSql True, and the
                        ' transaction is rolled back with Ritorno -1 before any table is read.
                        mySqlCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreSql = True
                        StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                        MyPipe.Send(StringaErrore.ToString)
                    End Try

                    If ErroreSql = False Then

                        ' CInt converts the output value. A DBNull output would throw here,
                        ' outside the inner Try, and end in the outer Catch with -1.
                        ControlloCongruenzaProgressivoDataOra = CInt(ParamProgressivoData.Value)

                        ' LX007 must answer with the year-derived value for the same
                        ' DataOraAdesso. Any other answer stops the call with Ritorno -3 before
                        ' Configurazione or any other table is read.
                        If ControlloCongruenzaProgressivoDataOra = (DatePart(DateInterval.Year, DataOraAdesso) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then

                            ' Step 4 reads InAggiornamento from Configurazione. Only the first row
                            ' is read, so the table is expected to hold a single configuration
                            ' row.
                            SQLQuery = "select InAggiornamento from Configurazione"

                            mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                            mySqlCommand.Transaction = transazione

                            ProgressivoPassoLogica = 4

                            Try
                                ' A failure of step 4 rolls back with -1.
                                InternalRecordSet = mySqlCommand.ExecuteReader
                            Catch ex As Exception
                                ErroreSql = True
                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                MyPipe.Send(StringaErrore.ToString)
                            End Try

                            If ErroreSql = False Then
                                With InternalRecordSet
                                    If .HasRows = True Then
                                        Call .Read()
                                        ' GetBoolean throws on a NULL InAggiornamento. That
                                        ' exception is outside the inner Try, so it reaches the
                                        ' outer Catch, which rolls back with -1.
                                        SwAggiornamentoInCorso = .GetBoolean(0)
                                    Else
                                        SwAggiornamentoInCorso = True
                                    End If
                                    .Close()
                                End With

                                ' Work continues only when no update is in progress. When
                                ' InAggiornamento is True or the table has no row, the Else rolls
                                ' back with Ritorno -4.
                                If SwAggiornamentoInCorso = False Then
                                    ' Preset so that, when no Organizzazioni row matches, the test
                                    ' below sees GUID_NULLO. That passes only when the limit
                                    ' itself is GUID_NULLO.
                                    MyOrgSIDOrganizzazione = GUID_NULLO
                                    SQLQuery = "select SIDOrganizzazione, HomeServer, HardwareServerModifica, AttivaLogPostazioni"
                                    SQLQuery = SQLQuery & " from Organizzazioni"
                                    ' Step 5 reads the organisation named by
                                    ' SIDOrganizzazioneLimite, with its text form embedded between
                                    ' quotes. A failure of the read rolls back with -1.
                                    SQLQuery = SQLQuery & " where SIDOrganizzazione = '" & SIDOrganizzazioneLimite.ToString & "'"
                                    mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                    mySqlCommand.Transaction = transazione

                                    ProgressivoPassoLogica = 5

                                    Try
                                        InternalRecordSet = mySqlCommand.ExecuteReader
                                    Catch ex As Exception
                                        ErroreSql = True
                                        StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                        MyPipe.Send(StringaErrore.ToString)
                                    End Try

                                    If ErroreSql = False Then
                                        With InternalRecordSet
                                            If .HasRows = True Then
                                                Call .Read()
                                                CurrentDBPointer = 0
                                                ' Columns are read in SELECT order:
                                                ' SIDOrganizzazione, HomeServer,
                                                ' HardwareServerModifica, AttivaLogPostazioni.
                                                ' HardwareServerModifica is read by the fixed index
                                                ' 2 while the pointer still advances, so
                                                ' AttivaLogPostazioni comes from index 3. A NULL in
                                                ' any of these columns throws and ends in the outer
                                                ' Catch.
                                                MyOrgSIDOrganizzazione = .GetGuid(CurrentDBPointer) : CurrentDBPointer += 1
                                                myOrgHomeServer = UCase(Trim(.GetString(CurrentDBPointer))) : CurrentDBPointer += 1
                                                myOrgHardwareServerModifica = UCase(.GetString(2).Trim) : CurrentDBPointer += 1
                                                myOrgAttivaLogPostazioni = .GetBoolean(CurrentDBPointer)
                                            End If
                                            .Close()
                                        End With

                                        ' Passes when the organisation row was found, or when no
                                        ' organisation limit was given (GUID_NULLO). Otherwise the
                                        ' transaction is rolled back with -5.
                                        If MyOrgSIDOrganizzazione = SIDOrganizzazioneLimite Or SIDOrganizzazioneLimite = GUID_NULLO Then
                                            ' Organizzazione presente e verificata
                                            If myOrgHomeServer = myConfServerName Or myOrgHomeServer.Trim = "" Or SIDOrganizzazioneLimite = GUID_NULLO Then
                                                ' Reached only when this server is the
                                                ' organisation's HomeServer, HomeServer is blank, or
                                                ' there is no organisation limit. Otherwise the Else
                                                ' rolls back with -6. The preset marks the connector
                                                ' as not found until step 6 reads its row.
                                                SIDConnettoreNew = GUID_NULLO
                                                ' Preset so that a missing connector row leaves
                                                ' automatic registration off. A missing row ends
                                                ' with -143 in any case.
                                                ConnectorsAutomaticRegistrationAllowed = False
                                                SQLQuery = "select GUIDConnettore, ManageWorkstations, ApprovazioneClientRichiesta"
                                                SQLQuery = SQLQuery & " from AggiornamentoConnettori"
                                                SQLQuery = SQLQuery & " where GUIDConnettore = '" & GUIDConnettore.ToString & "'"
                                                ' The connector must be registered under both its
                                                ' GUID and the server name it sent. The names are
                                                ' compared with leading spaces removed and in upper
                                                ' case on both sides. FormattaStringaPerQuerySQL
                                                ' prepares the sent name for use inside the quoted
                                                ' literal.
                                                SQLQuery = SQLQuery & "   and upper(ltrim(ltrim(NomeServerConnettore))) = upper(ltrim(ltrim('" & FormattaStringaPerQuerySQL(NomeServerConnettore.ToString) & "')))"
                                                mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                mySqlCommand.Transaction = transazione

                                                ' A failure of step 6 rolls back with -1.
                                                ProgressivoPassoLogica = 6

                                                Try
                                                    InternalRecordSet = mySqlCommand.ExecuteReader
                                                Catch ex As Exception
                                                    ErroreSql = True
                                                    StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                    MyPipe.Send(StringaErrore.ToString)
                                                End Try

                                                If ErroreSql = False Then
                                                    With InternalRecordSet
                                                        If .HasRows = True Then
                                                            Call .Read()
                                                            CurrentDBPointer = 0
                                                            ' Column order is GUIDConnettore,
                                                            ' ManageWorkstations, ApprovazioneClientRichiesta. A
                                                            ' NULL in either Boolean column throws and ends in
                                                            ' the outer Catch with -1.
                                                            SIDConnettoreNew = .GetGuid(CurrentDBPointer) : CurrentDBPointer += 1
                                                            ConnectorLimitUsersExceeded = .GetBoolean(CurrentDBPointer) : CurrentDBPointer += 1
                                                            ConnectorsAutomaticRegistrationAllowed = .GetBoolean(CurrentDBPointer)
                                                        End If
                                                        .Close()
                                                    End With

                                                    ' Equality shows the connector row was found,
                                                    ' because SIDConnettoreNew stays GUID_NULLO
                                                    ' otherwise. A GUIDConnettore parameter that is
                                                    ' itself GUID_NULLO therefore also passes when no
                                                    ' row exists. A missing connector rolls back with
                                                    ' -143.
                                                    If SIDConnettoreNew = GUIDConnettore Then

                                                        ' With ManageWorkstations False, nothing more is
                                                        ' read or written: Ritorno is set to -177 further
                                                        ' down and, because SwPostazioneInTransito stays
                                                        ' False, the empty transaction is committed.
                                                        If ConnectorLimitUsersExceeded = True Then

                                                            ' When ApprovazioneClientRichiesta is False, the
                                                            ' workstation goes straight to the LX012 stage. No
                                                            ' approval row is read, so SIDPostazioneTrovata is
                                                            ' not filled from the approval list on this path.
                                                            If ConnectorsAutomaticRegistrationAllowed = False Then
                                                                SwPostazioneInTransito = True
                                                            ElseIf GUIDOggetto <> GUID_NULLO Then
                                                                ' Gestione della lista delle postazioni approvate per aggiornamento automatico
                                                                SIDOperatoreConnettoreFromPostazioneApprovata = GUID_NULLO

                                                                ' Approval path, taken only when a GUIDOggetto was
                                                                ' sent, because the approval list is keyed on it.
                                                                ' Without a GUIDOggetto, Ritorno becomes -175 and
                                                                ' the unchanged transaction is committed.
                                                                SwPostazioneInTransito = False

                                                                ' Step 7 reads the approval row for this connector
                                                                ' and workstation object. Only the first row is
                                                                ' used. A failure of the read gives -1 and a
                                                                ' rollback.
                                                                SQLQuery = "select GUIDOggetto, DataOraApprovazione, SIDPostazione"
                                                                SQLQuery = SQLQuery & " from AggiornamentoConnettoriPostazioniApprovate"
                                                                SQLQuery = SQLQuery & " where GUIDConnettore = '" & GUIDConnettore.ToString & "'"
                                                                SQLQuery = SQLQuery & "   and GUIDOggetto = '" & GUIDOggetto.ToString & "'"

                                                                mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                mySqlCommand.Transaction = transazione

                                                                ProgressivoPassoLogica = 7

                                                                Try
                                                                    InternalRecordSet = mySqlCommand.ExecuteReader
                                                                Catch ex As Exception
                                                                    ErroreSql = True
                                                                    StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                    MyPipe.Send(StringaErrore.ToString)
                                                                End Try

                                                                If ErroreSql = False Then
                                                                    With InternalRecordSet
                                                                        If .HasRows = True Then
                                                                            Call .Read()
                                                                            CurrentDBPointer = 0
                                                                            ' The first column is the stored GUIDOggetto.
                                                                            ' Comparing it with the parameter below is the test
                                                                            ' for whether the row exists, since the variable
                                                                            ' stays GUID_NULLO when there is no row.
                                                                            SIDOperatoreConnettoreFromPostazioneApprovata = .GetGuid(CurrentDBPointer) : CurrentDBPointer += 1
                                                                            Try
                                                                                ' GetDateTime throws on a NULL DataOraApprovazione,
                                                                                ' which marks a workstation listed but not yet
                                                                                ' approved. DATA_DUMMY records that state for the
                                                                                ' test after step 8.
                                                                                DataApprovazione = .GetDateTime(CurrentDBPointer)
                                                                            Catch ex As Exception
                                                                                DataApprovazione = DATA_DUMMY
                                                                            End Try
                                                                            CurrentDBPointer += 1
                                                                            Try
                                                                                ' A NULL SIDPostazione means no Postazioni row has
                                                                                ' been linked to this approval entry yet. GUID_NULLO
                                                                                ' then lets LX012 decide, instead of the direct
                                                                                ' update by key.
                                                                                SIDPostazioneTrovata = .GetGuid(CurrentDBPointer)
                                                                            Catch ex As Exception
                                                                                SIDPostazioneTrovata = GUID_NULLO
                                                                            End Try
                                                                        End If
                                                                        .Close()
                                                                    End With

                                                                    ' When the row exists, its contact time and
                                                                    ' descriptive data are refreshed whatever its
                                                                    ' approval state. This happens before deciding
                                                                    ' whether the workstation may continue.
                                                                    If SIDOperatoreConnettoreFromPostazioneApprovata = GUIDOggetto Then
                                                                        ' Presente lista postazioni approvate per il connettore

                                                                        SQLQuery = "update AggiornamentoConnettoriPostazioniApprovate"
                                                                        ' Step 8 overwrites the last contact time,
                                                                        ' description, user, domain, registration number,
                                                                        ' client software GUID and version, and the approval
                                                                        ' notes with this call's values. The approval date
                                                                        ' and SIDPostazione are left unchanged.
                                                                        SQLQuery = SQLQuery & " set DataOraUltimoContatto = " & TimeToSQLString(DataOraAdesso) & ","
                                                                        SQLQuery = SQLQuery & "   DescrizionePostazione = '" & FormattaStringaPerQuerySQL(DescrizionePostazione.ToString) & "',"
                                                                        SQLQuery = SQLQuery & "   NomeUtente = '" & FormattaStringaPerQuerySQL(NomeUtentePostazione.ToString) & "',"
                                                                        SQLQuery = SQLQuery & "   DominioWorkgroup = '" & FormattaStringaPerQuerySQL(DominioWorkgroupPostazione.ToString) & "',"
                                                                        SQLQuery = SQLQuery & "   MatricolaAziendale = '" & FormattaStringaPerQuerySQL(MatricolaAziendale.ToString) & "',"
                                                                        SQLQuery = SQLQuery & "   GUIDSoftwareClient = '" & GUIDSoftwareClient.ToString & "',"
                                                                        SQLQuery = SQLQuery & "   VersioneSoftwareclient = '" & FormattaStringaPerQuerySQL(VersioneSoftwareClient.ToString) & "',"
                                                                        SQLQuery = SQLQuery & "   NoteApprovazione = '" & FormattaStringaPerQuerySQL(NoteApprovazione.ToString) & "'"
                                                                        SQLQuery = SQLQuery & " where GUIDConnettore = '" & GUIDConnettore.ToString & "'"
                                                                        SQLQuery = SQLQuery & "   and GUIDOggetto = '" & GUIDOggetto.ToString & "'"

                                                                        mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                        mySqlCommand.Transaction = transazione

                                                                        ' A failure of step 8 sets Ritorno -1, and the
                                                                        ' transaction is rolled back when the connector
                                                                        ' branch ends.
                                                                        ProgressivoPassoLogica = 8

                                                                        Try
                                                                            mySqlCommand.ExecuteNonQuery()
                                                                        Catch ex As Exception
                                                                            ErroreSql = True
                                                                            StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                            MyPipe.Send(StringaErrore.ToString)
                                                                        End Try

                                                                        If ErroreSql = False Then
                                                                            ' An approval date lets the workstation through to
                                                                            ' LX012. Without one, Ritorno -171 is kept, and the
                                                                            ' refreshed contact data is committed because
                                                                            ' SwPostazioneInTransito stays False.
                                                                            If DataApprovazione <> DATA_DUMMY Then
                                                                                SwPostazioneInTransito = True
                                                                            Else
                                                                                ' Registrazione Postazione non ancora approvata
                                                                                Ritorno = -171
                                                                            End If
                                                                        Else
                                                                            Ritorno = -1
                                                                        End If
                                                                    Else
                                                                        ' Registrazione non presente
                                                                        SQLQuery = "insert into AggiornamentoConnettoriPostazioniApprovate"
                                                                        ' First contact for this workstation object. Step 9
                                                                        ' inserts a pending request with first registration
                                                                        ' and last contact both set to DataOraAdesso.
                                                                        ' DataOraApprovazione and SIDPostazione are left out
                                                                        ' of the column list.
                                                                        SQLQuery = SQLQuery & " (GUIDConnettore, GUIDOggetto, DataOraPrimaRegistrazione, DataOraUltimoContatto, DescrizionePostazione,"
                                                                        SQLQuery = SQLQuery & "  NomeUtente, DominioWorkgroup, MatricolaAziendale, GUIDSoftwareClient, VersioneSoftwareClient, NoteApprovazione)"
                                                                        SQLQuery = SQLQuery & " values('" & GUIDConnettore.ToString & "',"
                                                                        SQLQuery = SQLQuery & " '" & GUIDOggetto.ToString & "',"
                                                                        SQLQuery = SQLQuery & TimeToSQLString(DataOraAdesso) & ","
                                                                        SQLQuery = SQLQuery & TimeToSQLString(DataOraAdesso) & ","
                                                                        SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(DescrizionePostazione.ToString) & "',"
                                                                        SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(NomeUtentePostazione.ToString) & "',"
                                                                        SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(DominioWorkgroupPostazione.ToString) & "',"
                                                                        SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(MatricolaAziendale.ToString) & "',"
                                                                        SQLQuery = SQLQuery & " '" & GUIDSoftwareClient.ToString & "',"
                                                                        SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(VersioneSoftwareClient.ToString) & "',"
                                                                        SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(NoteApprovazione.ToString) & "')"

                                                                        mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                        mySqlCommand.Transaction = transazione

                                                                        ProgressivoPassoLogica = 9

                                                                        Try
                                                                            mySqlCommand.ExecuteNonQuery()
                                                                        Catch ex As Exception
                                                                            ErroreSql = True
                                                                            StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                            MyPipe.Send(StringaErrore.ToString)
                                                                        End Try

                                                                        If ErroreSql = False Then
                                                                            ' -172 tells the caller that the request was
                                                                            ' recorded and awaits approval. The insert is
                                                                            ' committed further down, because
                                                                            ' SwPostazioneInTransito stays False.
                                                                            Ritorno = -172
                                                                        Else
                                                                            Ritorno = -1
                                                                        End If
                                                                    End If
                                                                Else
                                                                    ' Step 7 failed. -1 is set, and the transaction is
                                                                    ' rolled back when the connector branch ends.
                                                                    Ritorno = -1
                                                                End If
                                                            Else
                                                                ' Automatic registration is on but no GUIDOggetto
                                                                ' was sent, so the approval list cannot be used.
                                                                ' -175 is set, and the transaction is committed with
                                                                ' nothing written.
                                                                Ritorno = -175
                                                            End If
                                                        Else
                                                            Ritorno = -177
                                                        End If

                                                        ' Only an accepted workstation continues from here.
                                                        ' Otherwise the ElseIf below commits with the code
                                                        ' already in Ritorno (-171, -172, -175 or -177), or
                                                        ' rolls back after an SQL error at steps 7 to 9.
                                                        If SwPostazioneInTransito = True Then
                                                            ' A negative limit is raised to 0 before it is sent
                                                            ' to LX012. For example, -5 becomes 0, while 0 and
                                                            ' positive values pass unchanged.
                                                            If LimitePostazioniNuoveInIngresso < 0 Then
                                                                LimitePostazioniNuoveInIngresso = 0
                                                            End If
                                                            If SwPostazioneInTransito = True Then
                                                                ' LX012 receives the organisation, the create flag
                                                                ' as 1 or 0 through ToSqlByte, the limit, the
                                                                ' limiting domain, the uniqueness type and the full
                                                                ' XML text. It answers with one integer that decides
                                                                ' between update (17), creation (18) and refusal.
                                                                SQLQuery = "select dbo.LX012('" & SIDOrganizzazioneLimite.ToString & "',"
                                                                SQLQuery = SQLQuery & SwCreaPostazioniNuoveInIngresso.ToSqlByte.ToString & ","
                                                                SQLQuery = SQLQuery & LimitePostazioniNuoveInIngresso.ToString & ","
                                                                SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(DominioWorkGroupLimite.ToString) & "',"
                                                                SQLQuery = SQLQuery & UniquenessType.ToString & ","
                                                                ' The XML goes in whole, as a quoted literal passed
                                                                ' through FormattaStringaPerQuerySQL, so LX012 sees
                                                                ' every element and not only the fields read above.
                                                                SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(MainXMLObject.Value) & "')"
                                                                ' A workstation already linked in the approval list
                                                                ' skips LX012. 'select 17' yields the update code
                                                                ' directly, and step 17 then reads the row by
                                                                ' SIDPostazioneTrovata instead of by the uniqueness
                                                                ' text.
                                                                If SIDPostazioneTrovata <> GUID_NULLO Then
                                                                    ' Postazione già associata: aggiornamento per puntatore diretto SIDPostazione
                                                                    SQLQuery = "select 17"
                                                                End If

                                                                mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                mySqlCommand.Transaction = transazione

                                                                ' A failure of step 10 rolls back with -1.
                                                                ProgressivoPassoLogica = 10

                                                                Try
                                                                    InternalRecordSet = mySqlCommand.ExecuteReader
                                                                Catch ex As Exception
                                                                    ErroreSql = True
                                                                    StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                    MyPipe.Send(StringaErrore.ToString)
                                                                End Try

                                                                If ErroreSql = False Then
                                                                    With InternalRecordSet
                                                                        If .HasRows = True Then
                                                                            Call .Read()
                                                                            ' The first column becomes Ritorno directly. Any
                                                                            ' LX012 code other than 17 or 18 is therefore what
                                                                            ' the caller receives after the rollback below.
                                                                            Ritorno = .GetInt32(0)
                                                                        End If
                                                                        .Close()
                                                                    End With

                                                                    If ErroreSql = False Then

                                                                        ' 17 means update an existing workstation and 18
                                                                        ' means create a new one. Any other answer is taken
                                                                        ' as a refusal, and everything written so far,
                                                                        ' including a refreshed approval row, is rolled
                                                                        ' back.
                                                                        If Ritorno <> 17 And Ritorno <> 18 Then

                                                                            transazione.Rollback()

                                                                        Else

                                                                            ' Reset before the manager stage. The flag turns
                                                                            ' True only when that stage fails.
                                                                            ' SIDOperatoreManager stays GUID_NULLO when no
                                                                            ' manager applies or when the stage is skipped.
                                                                            SwPostazionePresentePerUniquenessOK = False
                                                                            SIDOperatoreManager = GUID_NULLO

                                                                            ' The manager stage runs only when the manager data
                                                                            ' matching the active rule is non-blank: domain and
                                                                            ' user for DOMAIN_AND_USER, description for
                                                                            ' DESCRIPTION, registration number for
                                                                            ' REGISTRATION_NUMBER. Any other rule, or blank
                                                                            ' data, skips the stage.
                                                                            If (UniquenessPostazione = WorkstationObjectUniquenessType.DOMAIN_AND_USER And
                                                                                ManagerDominioWorkgroup.ToString.Trim <> "" And ManagerNomeUtente.ToString.Trim <> "") Or
                                                                               (UniquenessPostazione = WorkstationObjectUniquenessType.DESCRIPTION And
                                                                                ManagerDescrizionePostazione.ToString.Trim <> "") Or
                                                                               (UniquenessPostazione = WorkstationObjectUniquenessType.REGISTRATION_NUMBER And
                                                                                ManagerMatricolaAziendale.ToString.Trim <> "") Then
                                                                                ' Each case builds the query that finds the
                                                                                ' manager's existing workstation by the same key
                                                                                ' that the active rule uses for ordinary
                                                                                ' workstations.
                                                                                Select Case UniquenessPostazione
                                                                                    Case WorkstationObjectUniquenessType.DOMAIN_AND_USER
                                                                                        If ManagerNomeUtente.ToString.Trim <> "" And
                                                                                           ManagerDominioWorkgroup.ToString.Trim <> "" Then
                                                                                            SQLQuery = "select SIDPostazione"
                                                                                            SQLQuery = SQLQuery & " from Postazioni"
                                                                                            SQLQuery = SQLQuery & " where SIDUtenteDominioAssociato is not null"
                                                                                            SQLQuery = SQLQuery & "   and SIDUtenteDominioAssociato = suser_sid('" & FormattaStringaPerQuerySQL(ManagerDominioWorkgroup.ToString & "\" & ManagerNomeUtente.ToString.Trim) & "')"
                                                                                            ' With an organisation limit, the search stays
                                                                                            ' inside that organisation. Without one, any
                                                                                            ' organisation's row may match, and the first row
                                                                                            ' returned is taken.
                                                                                            If SIDOrganizzazioneLimite <> GUID_NULLO Then
                                                                                                SQLQuery = SQLQuery & " and SIDOrganizzazione = '" & SIDOrganizzazioneLimite.ToString & "'"
                                                                                            End If
                                                                                        Else
                                                                                            SQLQuery = "select '" & GUID_NULLO.ToString & "'"
                                                                                        End If
                                                                                    Case WorkstationObjectUniquenessType.DESCRIPTION
                                                                                        If ManagerDescrizionePostazione.ToString.Trim <> "" Then
                                                                                            SQLQuery = "select SIDPostazione"
                                                                                            SQLQuery = SQLQuery & " from Postazioni"
                                                                                            ' Descriptions are compared trimmed on both sides
                                                                                            ' and in upper case, so ' Room A ' finds a stored
                                                                                            ' 'ROOM A'.
                                                                                            SQLQuery = SQLQuery & " where upper(ltrim(rtrim(DescrizionePostazione))) = upper(ltrim(rtrim('" & FormattaStringaPerQuerySQL(ManagerDescrizionePostazione.ToString.Trim) & "')))"
                                                                                            If SIDOrganizzazioneLimite <> GUID_NULLO Then
                                                                                                SQLQuery = SQLQuery & " and SIDOrganizzazione = '" & SIDOrganizzazioneLimite.ToString & "'"
                                                                                            End If
                                                                                        Else
                                                                                            SQLQuery = "select '" & GUID_NULLO.ToString & "'"
                                                                                        End If
                                                                                    Case WorkstationObjectUniquenessType.REGISTRATION_NUMBER
                                                                                        If ManagerMatricolaAziendale.ToString.Trim <> "" Then
                                                                                            SQLQuery = "select SIDPostazione"
                                                                                            SQLQuery = SQLQuery & " from Postazioni"
                                                                                            ' Registration numbers are compared the same way,
                                                                                            ' trimmed and in upper case, within the organisation
                                                                                            ' when a limit is set.
                                                                                            SQLQuery = SQLQuery & " where upper(ltrim(rtrim(MatricolaAziendale))) = upper(ltrim(rtrim('" & FormattaStringaPerQuerySQL(ManagerMatricolaAziendale.ToString.Trim) & "')))"
                                                                                            If SIDOrganizzazioneLimite <> GUID_NULLO Then
                                                                                                SQLQuery = SQLQuery & " and SIDOrganizzazione = '" & SIDOrganizzazioneLimite.ToString & "'"
                                                                                            End If
                                                                                        Else
                                                                                            SQLQuery = "select '" & GUID_NULLO.ToString & "'"
                                                                                        End If
                                                                                End Select

                                                                                mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                                mySqlCommand.Transaction = transazione

                                                                                ' A failure of step 11 sets the failure flag with
                                                                                ' -1, so the whole call is rolled back.
                                                                                ProgressivoPassoLogica = 11

                                                                                Try
                                                                                    InternalRecordSet = mySqlCommand.ExecuteReader
                                                                                Catch ex As Exception
                                                                                    ErroreSql = True
                                                                                    StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                    MyPipe.Send(StringaErrore.ToString)
                                                                                End Try

                                                                                If ErroreSql = False Then
                                                                                    With InternalRecordSet
                                                                                        If .HasRows = True Then
                                                                                            Call .Read()
                                                                                            ' Only the first row is read. If several
                                                                                            ' workstations match the manager key, the first one
                                                                                            ' the server returns becomes the manager.
                                                                                            SIDOperatoreManager = .GetGuid(0)
                                                                                        End If
                                                                                        .Close()
                                                                                    End With

                                                                                    ' No manager workstation exists yet, so step 12
                                                                                    ' creates a minimal one in the same organisation. It
                                                                                    ' carries only the manager's key values, so the
                                                                                    ' user's workstation can point to it.
                                                                                    If SIDOperatoreManager = GUID_NULLO Then

                                                                                        ' The new key serves as SIDPostazione of the manager
                                                                                        ' row. It is later written as SIDPostazioneManager
                                                                                        ' when the user's workstation is inserted or
                                                                                        ' updated.
                                                                                        SIDOperatoreManager = Guid.NewGuid

                                                                                        SQLQuery = "insert into Postazioni"
                                                                                        SQLQuery = SQLQuery & "   (SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione,"
                                                                                        SQLQuery = SQLQuery & "   SwPublic, SIDTipoPostazione, MatricolaAziendale, Prefisso, DescrizionePostazione, Ruolo,"
                                                                                        SQLQuery = SQLQuery & "   SIDUtenteDominioAssociato, ImmagineUtente,"
                                                                                        SQLQuery = SQLQuery & "   Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2,"
                                                                                        SQLQuery = SQLQuery & "   eMail, Dipartimento, NotePostazione,"
                                                                                        SQLQuery = SQLQuery & "   SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
                                                                                        SQLQuery = SQLQuery & "   AttivaAssistenza, AttivaAggiornamentoAutomatico, DataUltimoAggiornamentoAutomatico, SIDPostazioneManager,"
                                                                                        SQLQuery = SQLQuery & "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
                                                                                        SQLQuery = SQLQuery & "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                                                                                        SQLQuery = SQLQuery & "   SIDFlag1Postazione, NoteFlag1Postazione,"
                                                                                        SQLQuery = SQLQuery & "   SIDFlag2Postazione, NoteFlag2Postazione,"
                                                                                        SQLQuery = SQLQuery & "   SIDFlag3Postazione, NoteFlag3Postazione,"
                                                                                        SQLQuery = SQLQuery & "   SIDOperatoreModifica, DataModifica, UltimoProgressivoModifica, SIDOperatoreCreazione, DataCreazione)"
                                                                                        SQLQuery = SQLQuery & " values ('" & SIDOrganizzazioneLimite.ToString & "',"
                                                                                        ' Area, site, building and floor all receive
                                                                                        ' GUID_SISTEMA and the room receives
                                                                                        ' GUID_ROOM_INGRESSO. This is the same placement the
                                                                                        ' user's new workstation gets at step 15.
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_ROOM_INGRESSO.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & SIDOperatoreManager.ToString & "',"
                                                                                        ' SwPublic is 0 and the type is
                                                                                        ' GUID_POSTAZIONE_PREDEFINITA. The prefix and role
                                                                                        ' stay empty, while the registration number and
                                                                                        ' description come from the manager fields.
                                                                                        SQLQuery = SQLQuery & " 0,"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_POSTAZIONE_PREDEFINITA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(ManagerMatricolaAziendale.ToString.Trim) & "',"
                                                                                        SQLQuery = SQLQuery & " '',"
                                                                                        SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(ManagerDescrizionePostazione.ToString.Trim) & "',"
                                                                                        SQLQuery = SQLQuery & " '',"

                                                                                        ' The domain user SID is set only when both manager
                                                                                        ' domain and user are given. Under the DESCRIPTION
                                                                                        ' or REGISTRATION_NUMBER rules it is usually NULL.
                                                                                        If ManagerDominioWorkgroup.ToString.Trim <> "" And ManagerNomeUtente.ToString.Trim <> "" Then
                                                                                            SQLQuery = SQLQuery & " suser_sid('" & FormattaStringaPerQuerySQL(ManagerDominioWorkgroup.ToString.Trim & "\" & ManagerNomeUtente.ToString.Trim) & "'),"
                                                                                        Else
                                                                                            SQLQuery = SQLQuery & " NULL,"
                                                                                        End If

                                                                                        ' The default image constant is concatenated into
                                                                                        ' the SQL text as it stands, without quotes. At step
                                                                                        ' 15, by contrast, the user's image travels as a
                                                                                        ' varbinary parameter.
                                                                                        SQLQuery = SQLQuery & STRINGA_IMMAGINE_UTENTE_PREDEFINITO & ","
                                                                                        ' Nine empty strings fill, in column order,
                                                                                        ' Telefono, Telefono2, TelefonoMobile, TelefonoFax,
                                                                                        ' TelefonoAbitazione, TelefonoAbitazione2, eMail,
                                                                                        ' Dipartimento and NotePostazione.
                                                                                        SQLQuery = SQLQuery & " '', '', '', '', '', '', '', '', '',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        ' Assistance and automatic update are on, and the
                                                                                        ' last automatic update is dated now. The manager
                                                                                        ' row has no manager of its own (GUID_NULLO).
                                                                                        SQLQuery = SQLQuery & " 1, 1,"
                                                                                        SQLQuery = SQLQuery & " " & TimeToSQLString(DataOraAdesso) & ","
                                                                                        SQLQuery = SQLQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                        ' Supplier, contract, priority, coverage and the
                                                                                        ' three support-group columns get GUID_SISTEMA. Each
                                                                                        ' of the three flags gets GUID_SISTEMA with empty
                                                                                        ' notes.
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "', '',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "', '',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "', '',"
                                                                                        ' The caller's SID is both modifier and creator.
                                                                                        ' UltimoProgressivoModifica starts at 0, and both
                                                                                        ' dates are DataOraAdesso.
                                                                                        SQLQuery = SQLQuery & BinaryToSQLString(myConfSidOperatore) & ","
                                                                                        SQLQuery = SQLQuery & TimeToSQLString(DataOraAdesso) & ", 0,"
                                                                                        SQLQuery = SQLQuery & BinaryToSQLString(myConfSidOperatore) & ","
                                                                                        SQLQuery = SQLQuery & TimeToSQLString(DataOraAdesso) & ")"

                                                                                        mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                                        mySqlCommand.Transaction = transazione

                                                                                        ' A failure of step 12 sets the failure flag with
                                                                                        ' -1, so the user's workstation is never written.
                                                                                        ProgressivoPassoLogica = 12

                                                                                        Try
                                                                                            mySqlCommand.ExecuteNonQuery()
                                                                                        Catch ex As Exception
                                                                                            ErroreSql = True
                                                                                            StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                            MyPipe.Send(StringaErrore.ToString)
                                                                                        End Try

                                                                                        If ErroreSql = False Then

                                                                                            ' Recomputed from the same DataOraAdesso, so these
                                                                                            ' inputs equal the first call's. The handshake is
                                                                                            ' repeated once the manager row exists inside the
                                                                                            ' transaction.
                                                                                            ProgressivoDataOraAdesso1 = (DatePart(DateInterval.Day, DataOraAdesso) * MOLTIPLICATORE) Mod DIVISORE1
                                                                                            ProgressivoDataOraAdesso2 = (DatePart(DateInterval.Month, DataOraAdesso) * MOLTIPLICATORE) Mod DIVISORE2

                                                                                            mySqlCommand = New SqlCommand(NomeStoredProcedureProgressivo, TempConnessione)
                                                                                            mySqlCommand.CommandType = CommandType.StoredProcedure
                                                                                            mySqlCommand.Transaction = transazione
                                                                                            NomeParametro = "@I_P01"
                                                                                            ParamProgressivoData1 = mySqlCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
                                                                                            ParamProgressivoData1.Value = ProgressivoDataOraAdesso1
                                                                                            ParamProgressivoData1.Direction = ParameterDirection.Input
                                                                                            NomeParametro = "@I_P02"
                                                                                            ParamProgressivoData2 = mySqlCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
                                                                                            ParamProgressivoData2.Value = ProgressivoDataOraAdesso2
                                                                                            ParamProgressivoData2.Direction = ParameterDirection.Input
                                                                                            NomeParametro = "@O_P03"
                                                                                            ParamProgressivoData = mySqlCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
                                                                                            ParamProgressivoData.Direction = ParameterDirection.Output

                                                                                            ProgressivoPassoLogica = 13

                                                                                            Try
                                                                                                mySqlCommand.ExecuteNonQuery()
                                                                                            Catch ex As Exception
                                                                                                ErroreSql = True
                                                                                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                                            End Try

                                                                                            If ErroreSql = False Then

                                                                                                ControlloCongruenzaProgressivoDataOra = CInt(ParamProgressivoData.Value)

                                                                                                ' A matching answer lets the stage pass. A mismatch
                                                                                                ' sets the failure flag with -3, so the manager row
                                                                                                ' is rolled back together with everything else.
                                                                                                If ControlloCongruenzaProgressivoDataOra = (DatePart(DateInterval.Year, DataOraAdesso) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then
                                                                                                    SwPostazionePresentePerUniquenessOK = False
                                                                                                Else
                                                                                                    SwPostazionePresentePerUniquenessOK = True
                                                                                                    Ritorno = -3
                                                                                                End If

                                                                                            Else
                                                                                                ' LX007 failed at step 13.
                                                                                                SwPostazionePresentePerUniquenessOK = True
                                                                                                Ritorno = -1
                                                                                            End If

                                                                                        Else
                                                                                            ' The manager insert failed at step 12.
                                                                                            SwPostazionePresentePerUniquenessOK = True
                                                                                            Ritorno = -1
                                                                                        End If

                                                                                    End If

                                                                                Else
                                                                                    ' The manager lookup failed at step 11.
                                                                                    SwPostazionePresentePerUniquenessOK = True
                                                                                    Ritorno = -1
                                                                                End If

                                                                            Else
                                                                                ' The active rule has no manager data, so no manager
                                                                                ' is linked and the create or update goes on without
                                                                                ' one.
                                                                                SwPostazionePresentePerUniquenessOK = False
                                                                                SIDOperatoreManager = GUID_NULLO
                                                                            End If

                                                                            ' A failed manager stage skips both the create and
                                                                            ' the update paths and rolls back with the -3 or -1
                                                                            ' already in Ritorno.
                                                                            If SwPostazionePresentePerUniquenessOK = False Then
                                                                                ' When the image flag is False, the default image is
                                                                                ' used even if the lookup put some value into
                                                                                ' ImmagineUtente.
                                                                                If SwImmagineUtente = False Then
                                                                                    ImmagineUtente = STRINGA_IMMAGINE_UTENTE_PREDEFINITO
                                                                                End If

                                                                                ' 18 creates a new workstation. The Else branch
                                                                                ' handles 17, the update of an existing one.
                                                                                If Ritorno = 18 Then
                                                                                    ' The new workstation's key. It is used for the
                                                                                    ' Postazioni row, for the link in the approval list
                                                                                    ' and for the creation notification.
                                                                                    SIDPostazioneNew = Guid.NewGuid

                                                                                    ' Only the approval path has an approval row.
                                                                                    ' Storing the new key there means the next call for
                                                                                    ' the same GUIDOggetto reads a SIDPostazione, gets
                                                                                    ' 17 without calling LX012 and updates this row
                                                                                    ' directly.
                                                                                    If ConnectorsAutomaticRegistrationAllowed = True Then

                                                                                        SQLQuery = "update AggiornamentoConnettoriPostazioniApprovate"
                                                                                        SQLQuery = SQLQuery & " set SIDPostazione = '" & SIDPostazioneNew.ToString & "'"
                                                                                        SQLQuery = SQLQuery & " where GUIDConnettore = '" & GUIDConnettore.ToString & "'"
                                                                                        SQLQuery = SQLQuery & "   and GUIDOggetto = '" & GUIDOggetto.ToString & "'"

                                                                                        mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                                        mySqlCommand.Transaction = transazione

                                                                                        ' A failure of step 14 skips the insert and rolls
                                                                                        ' back with -1.
                                                                                        ProgressivoPassoLogica = 14

                                                                                        Try
                                                                                            mySqlCommand.ExecuteNonQuery()
                                                                                        Catch ex As Exception
                                                                                            ErroreSql = True
                                                                                            StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                            MyPipe.Send(StringaErrore.ToString)
                                                                                        End Try
                                                                                    End If

                                                                                    ' Step 15 inserts the user's workstation with the
                                                                                    ' values read from the XML. The organisation is the
                                                                                    ' limit, and the manager is SIDOperatoreManager,
                                                                                    ' which is GUID_NULLO when none was linked.
                                                                                    If ErroreSql = False Then
                                                                                        SQLQuery = "insert into Postazioni"
                                                                                        SQLQuery = SQLQuery & "   (SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione,"
                                                                                        SQLQuery = SQLQuery & "   SwPublic, SIDTipoPostazione, MatricolaAziendale, Prefisso, DescrizionePostazione, Ruolo,"
                                                                                        SQLQuery = SQLQuery & "   SIDUtenteDominioAssociato, ImmagineUtente,"
                                                                                        SQLQuery = SQLQuery & "   Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2,"
                                                                                        SQLQuery = SQLQuery & "   eMail, Dipartimento, NotePostazione,"
                                                                                        SQLQuery = SQLQuery & "   SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
                                                                                        SQLQuery = SQLQuery & "   AttivaAssistenza, AttivaAggiornamentoAutomatico, DataUltimoAggiornamentoAutomatico, SIDPostazioneManager,"
                                                                                        SQLQuery = SQLQuery & "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                                                                                        SQLQuery = SQLQuery & "   SIDFlag1Postazione, NoteFlag1Postazione,"
                                                                                        SQLQuery = SQLQuery & "   SIDFlag2Postazione, NoteFlag2Postazione,"
                                                                                        SQLQuery = SQLQuery & "   SIDFlag3Postazione, NoteFlag3Postazione,"
                                                                                        SQLQuery = SQLQuery & "   SIDOperatoreModifica, DataModifica, UltimoProgressivoModifica, SIDOperatoreCreazione, DataCreazione)"
                                                                                        SQLQuery = SQLQuery & " values ('" & SIDOrganizzazioneLimite.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_ROOM_INGRESSO.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & SIDPostazioneNew.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " 0,"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_POSTAZIONE_PREDEFINITA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(MatricolaAziendale.ToString) & "',"
                                                                                        SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(PrefissoPostazione.ToString) & "',"
                                                                                        SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(DescrizionePostazione.ToString) & "',"
                                                                                        SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(RuoloPostazione.ToString) & "',"
                                                                                        ' The domain user SID is resolved only when both
                                                                                        ' domain and user are non-blank. Otherwise the
                                                                                        ' column is NULL.
                                                                                        If Trim(DominioWorkgroupPostazione.ToString) <> "" And Trim(NomeUtentePostazione.ToString) <> "" Then
                                                                                            SQLQuery = SQLQuery & " suser_sid('" & FormattaStringaPerQuerySQL(Trim(DominioWorkgroupPostazione.ToString) & "\" & Trim(NomeUtentePostazione.ToString)) & "'),"
                                                                                        Else
                                                                                            SQLQuery = SQLQuery & " NULL,"
                                                                                        End If
                                                                                        ' The image goes through the @ImmagineUtente
                                                                                        ' parameter added below, not into the SQL text.
                                                                                        SQLQuery = SQLQuery & " @ImmagineUtente,"
                                                                                        SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(TelefonoUtente.ToString) & "',"
                                                                                        SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(TelefonoUtente2.ToString) & "',"
                                                                                        SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(TelefonoMobileUtente.ToString) & "',"
                                                                                        SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(TelefonoFaxUtente.ToString) & "',"
                                                                                        SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(TelefonoAbitazione.ToString) & "',"
                                                                                        SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(TelefonoAbitazione2.ToString) & "',"
                                                                                        SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(eMailUtente.ToString) & "',"
                                                                                        SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(DipartimentoUtente.ToString) & "',"
                                                                                        SQLQuery = SQLQuery & " '" & FormattaStringaPerQuerySQL(NotePostazione.ToString) & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        ' Assistance and automatic update are on and dated
                                                                                        ' now. Cost centres, support and flags get
                                                                                        ' GUID_SISTEMA, as in the manager row.
                                                                                        SQLQuery = SQLQuery & " 1, 1,"
                                                                                        SQLQuery = SQLQuery & " " & TimeToSQLString(DataOraAdesso) & ","
                                                                                        SQLQuery = SQLQuery & " '" & SIDOperatoreManager.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "', '',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "', '',"
                                                                                        SQLQuery = SQLQuery & " '" & GUID_SISTEMA.ToString & "', '',"
                                                                                        ' Creator and modifier are the caller's SID.
                                                                                        ' UltimoProgressivoModifica starts at 0, so the
                                                                                        ' first logged change of this workstation gets
                                                                                        ' number 1.
                                                                                        SQLQuery = SQLQuery & BinaryToSQLString(myConfSidOperatore) & ","
                                                                                        SQLQuery = SQLQuery & TimeToSQLString(DataOraAdesso) & ","
                                                                                        SQLQuery = SQLQuery & "0,"
                                                                                        SQLQuery = SQLQuery & BinaryToSQLString(myConfSidOperatore) & ","
                                                                                        SQLQuery = SQLQuery & TimeToSQLString(DataOraAdesso) & ")"

                                                                                        mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                                        mySqlCommand.Transaction = transazione

                                                                                        ' The image text is prefixed with 0x before
                                                                                        ' StringToBinary turns it into bytes. A size of -1
                                                                                        ' declares varbinary(max), so the value is not cut
                                                                                        ' to a fixed length.
                                                                                        mySqlCommand.Parameters.Add("@ImmagineUtente", SqlDbType.VarBinary, -1).Value = StringToBinary("0x" & ImmagineUtente.ToString)

                                                                                        ' A failure of step 15 rolls back with -1.
                                                                                        ProgressivoPassoLogica = 15

                                                                                        Try
                                                                                            mySqlCommand.ExecuteNonQuery()
                                                                                        Catch ex As Exception
                                                                                            ErroreSql = True
                                                                                            StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                            MyPipe.Send(StringaErrore.ToString)
                                                                                        End Try

                                                                                        If ErroreSql = False Then

                                                                                            ' Third LX007 handshake, run after the new
                                                                                            ' workstation is written. A mismatch rolls back the
                                                                                            ' workstation, any manager row and the approval link
                                                                                            ' together with -3.
                                                                                            ProgressivoDataOraAdesso1 = (DatePart(DateInterval.Day, DataOraAdesso) * MOLTIPLICATORE) Mod DIVISORE1
                                                                                            ProgressivoDataOraAdesso2 = (DatePart(DateInterval.Month, DataOraAdesso) * MOLTIPLICATORE) Mod DIVISORE2

                                                                                            mySqlCommand = New SqlCommand(NomeStoredProcedureProgressivo, TempConnessione)
                                                                                            mySqlCommand.CommandType = CommandType.StoredProcedure
                                                                                            mySqlCommand.Transaction = transazione
                                                                                            NomeParametro = "@I_P01"
                                                                                            ParamProgressivoData1 = mySqlCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
                                                                                            ParamProgressivoData1.Value = ProgressivoDataOraAdesso1
                                                                                            ParamProgressivoData1.Direction = ParameterDirection.Input
                                                                                            NomeParametro = "@I_P02"
                                                                                            ParamProgressivoData2 = mySqlCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
                                                                                            ParamProgressivoData2.Value = ProgressivoDataOraAdesso2
                                                                                            ParamProgressivoData2.Direction = ParameterDirection.Input
                                                                                            NomeParametro = "@O_P03"
                                                                                            ParamProgressivoData = mySqlCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
                                                                                            ParamProgressivoData.Direction = ParameterDirection.Output

                                                                                            ProgressivoPassoLogica = 16

                                                                                            Try
                                                                                                mySqlCommand.ExecuteNonQuery()
                                                                                            Catch ex As Exception
                                                                                                ErroreSql = True
                                                                                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                                            End Try

                                                                                            If ErroreSql = False Then

                                                                                                ControlloCongruenzaProgressivoDataOra = CInt(ParamProgressivoData.Value)

                                                                                                If ControlloCongruenzaProgressivoDataOra = (DatePart(DateInterval.Year, DataOraAdesso) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then

                                                                                                    ' Mail di notifica postazione creata
                                                                                                    Dim clsOggettoMail As New OggettoMail(TempConnessione, transazione, SIDOrganizzazioneLimite)

                                                                                                    ' OggettoMail is given the same connection and
                                                                                                    ' transaction. The commit happens either way:
                                                                                                    ' Ritorno 1 when InviaMessaggi_PostazioneCreazione
                                                                                                    ' returns True, 19 when it returns False and the
                                                                                                    ' workstation is kept anyway.
                                                                                                    If clsOggettoMail.InviaMessaggi_PostazioneCreazione(CType(GUIDConnettore, Guid), SIDPostazioneNew) = True Then
                                                                                                        transazione.Commit()
                                                                                                        Ritorno = 1
                                                                                                    Else
                                                                                                        transazione.Commit()
                                                                                                        Ritorno = 19
                                                                                                    End If

                                                                                                Else
                                                                                                    transazione.Rollback()
                                                                                                    Ritorno = -3
                                                                                                End If

                                                                                            Else
                                                                                                ' LX007 failed at step 16.
                                                                                                transazione.Rollback()
                                                                                                Ritorno = -1
                                                                                            End If

                                                                                        Else
                                                                                            ' The insert failed at step 15.
                                                                                            transazione.Rollback()
                                                                                            Ritorno = -1
                                                                                        End If

                                                                                    Else
                                                                                        ' Linking the new key in the approval list failed at
                                                                                        ' step 14.
                                                                                        transazione.Rollback()
                                                                                        Ritorno = -1
                                                                                    End If

                                                                                Else
                                                                                    ' Postazione presente in tabella Postazioni

                                                                                    If SwDominioWorkgroup And SwNomeUtente AndAlso
                                                                                        (DominioWorkgroupPostazione.ToString.Trim <> "" And NomeUtentePostazione.ToString.Trim <> "") Then
                                                                                        ' Built only when the domain and user flags are both
                                                                                        ' True and both values are non-blank. It feeds the
                                                                                        ' suser_sid column below and the domain-user detail
                                                                                        ' log.
                                                                                        UtenteDominioWorkgroup = DominioWorkgroupPostazione.ToString.Trim & "\" & NomeUtentePostazione.ToString.Trim
                                                                                    End If

                                                                                    ' Preset so that the absence of a Postazioni row is
                                                                                    ' recognised below and answered with -8.
                                                                                    SIDOrganizzazionePostazione = GUID_NULLO
                                                                                    SQLQuery = "select SIDOrganizzazione,"
                                                                                    SQLQuery = SQLQuery & "  SIDPostazione,"
                                                                                    SQLQuery = SQLQuery & "  MatricolaAziendale,"
                                                                                    SQLQuery = SQLQuery & "  Prefisso,"
                                                                                    SQLQuery = SQLQuery & "  DescrizionePostazione,"
                                                                                    SQLQuery = SQLQuery & "  Ruolo,"
                                                                                    SQLQuery = SQLQuery & "  SIDUtenteDominioAssociato,"
                                                                                    SQLQuery = SQLQuery & "  suser_sid('" & FormattaStringaPerQuerySQL(UtenteDominioWorkgroup.Trim) & "'),"
                                                                                    SQLQuery = SQLQuery & "  Telefono,"
                                                                                    SQLQuery = SQLQuery & "  Telefono2,"
                                                                                    SQLQuery = SQLQuery & "  TelefonoMobile,"
                                                                                    SQLQuery = SQLQuery & "  TelefonoFax,"
                                                                                    SQLQuery = SQLQuery & "  TelefonoAbitazione,"
                                                                                    SQLQuery = SQLQuery & "  TelefonoAbitazione2,"
                                                                                    SQLQuery = SQLQuery & "  EMail,"
                                                                                    SQLQuery = SQLQuery & "  Dipartimento,"
                                                                                    SQLQuery = SQLQuery & "  NotePostazione,"
                                                                                    SQLQuery = SQLQuery & "  SIDPostazioneManager,"
                                                                                    SQLQuery = SQLQuery & "  UltimoProgressivoModifica"
                                                                                    SQLQuery = SQLQuery & " from Postazioni"
                                                                                    ' With a direct SIDPostazione from the approval
                                                                                    ' list, the row is addressed by key. Otherwise the
                                                                                    ' uniqueness text from start-up selects it, and only
                                                                                    ' the first row is used.
                                                                                    If SIDPostazioneTrovata <> GUID_NULLO Then
                                                                                        ' Postazione ricercata per puntatore diretto SIDPostazione
                                                                                        SQLQuery = SQLQuery & " where SIDPostazione = '" & SIDPostazioneTrovata.ToString & "'"
                                                                                    Else
                                                                                        ' Postazione ricercata per uniqueness
                                                                                        SQLQuery = SQLQuery & " " & StringaUniquenessPostazione
                                                                                    End If
                                                                                    mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                                    mySqlCommand.Transaction = transazione

                                                                                    ' A failure of step 17 rolls back with -1.
                                                                                    ProgressivoPassoLogica = 17

                                                                                    Try
                                                                                        InternalRecordSet = mySqlCommand.ExecuteReader
                                                                                    Catch ex As Exception
                                                                                        ErroreSql = True
                                                                                        StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                        MyPipe.Send(StringaErrore.ToString)
                                                                                    End Try

                                                                                    If ErroreSql = False Then
                                                                                        With InternalRecordSet
                                                                                            If .HasRows = True Then
                                                                                                Call .Read()
                                                                                                CurrentDBPointer = 0
                                                                                                ' Columns are read in SELECT order. The text columns
                                                                                                ' use GetString without a guard, so a NULL in any of
                                                                                                ' them ends in the outer Catch with -1. Only the two
                                                                                                ' SID columns are guarded.
                                                                                                SIDOrganizzazionePostazione = .GetGuid(CurrentDBPointer) : CurrentDBPointer += 1
                                                                                                ' SIDPostazioneTrovata now takes the key of the row
                                                                                                ' actually found. The UPDATE and every log row use
                                                                                                ' this key.
                                                                                                SIDPostazioneTrovata = .GetGuid(CurrentDBPointer) : CurrentDBPointer += 1
                                                                                                MatricolaAziendaleDBAssociata = .GetString(CurrentDBPointer).Trim : CurrentDBPointer += 1
                                                                                                PrefissoPostazioneDBAssociato = .GetString(CurrentDBPointer).Trim : CurrentDBPointer += 1
                                                                                                DescrizionePostazioneDBAssociata = .GetString(CurrentDBPointer).Trim : CurrentDBPointer += 1
                                                                                                RuoloPostazioneDBAssociato = .GetString(CurrentDBPointer).Trim : CurrentDBPointer += 1
                                                                                                Try
                                                                                                    ' A NULL stored SID cannot be cast to Byte(), so
                                                                                                    ' Nothing is kept. The next column, the resolved
                                                                                                    ' SID, is handled the same way.
                                                                                                    UtenteDominioDBAssociato = CType(.GetValue(CurrentDBPointer), Byte())
                                                                                                Catch ex As Exception
                                                                                                    UtenteDominioDBAssociato = Nothing
                                                                                                End Try
                                                                                                CurrentDBPointer += 1
                                                                                                Try
                                                                                                    DominioWorkGroupOperatore = CType(.GetValue(CurrentDBPointer), Byte())
                                                                                                Catch ex As Exception
                                                                                                    DominioWorkGroupOperatore = Nothing
                                                                                                End Try
                                                                                                CurrentDBPointer += 1
                                                                                                TelefonoPostazioneDBAssociato = .GetString(CurrentDBPointer).Trim : CurrentDBPointer += 1
                                                                                                TelefonoPostazione2DBAssociato = .GetString(CurrentDBPointer).Trim : CurrentDBPointer += 1
                                                                                                TelefonoMobilePostazioneDBAssociato = .GetString(CurrentDBPointer).Trim : CurrentDBPointer += 1
                                                                                                TelefonoFaxPostazioneDBAssociato = .GetString(CurrentDBPointer).Trim : CurrentDBPointer += 1
                                                                                                TelefonoAbitazione1DBAssociato = .GetString(CurrentDBPointer).Trim : CurrentDBPointer += 1
                                                                                                TelefonoAbitazione2DBAssociato = .GetString(CurrentDBPointer).Trim : CurrentDBPointer += 1
                                                                                                EMailDBAssociata = .GetString(CurrentDBPointer).Trim : CurrentDBPointer += 1
                                                                                                DipartimentoPostazioneDBAssociato = .GetString(CurrentDBPointer).Trim : CurrentDBPointer += 1
                                                                                                NotePostazioneDBAssociata = .GetString(CurrentDBPointer).Trim : CurrentDBPointer += 1
                                                                                                SIDOperatoreManagerDBAssociato = .GetGuid(CurrentDBPointer) : CurrentDBPointer += 1
                                                                                                ' This stored change number is the base from which
                                                                                                ' the next log entry is numbered.
                                                                                                UltimoProgressivoModificaDBAssociato = .GetInt32(CurrentDBPointer)
                                                                                            End If
                                                                                            .Close()
                                                                                        End With

                                                                                        ' A row was found. Otherwise the transaction is
                                                                                        ' rolled back with -8.
                                                                                        If SIDOrganizzazionePostazione <> GUID_NULLO Then

                                                                                            ' Update Postazioni
                                                                                            SwUpdPerEliminato = False
                                                                                            ' Step 18 builds the UPDATE one column at a time: a
                                                                                            ' field is written only when its flag is True, and a
                                                                                            ' trimmed difference sets SwUpdPerEliminato. Each
                                                                                            ' clause ends with a comma because
                                                                                            ' SIDOperatoreModifica and DataModifica are always
                                                                                            ' appended last.
                                                                                            SQLQuery = "update Postazioni"
                                                                                            SQLQuery = SQLQuery & " set"

                                                                                            If SwPrefisso = True Then
                                                                                                SQLQuery = SQLQuery & "   Prefisso = '" & FormattaStringaPerQuerySQL(PrefissoPostazione.ToString) & "',"
                                                                                                ' The comparison is on trimmed text, so '12 ' and
                                                                                                ' '12' count as equal. The column is rewritten, but
                                                                                                ' no change is flagged.
                                                                                                If PrefissoPostazioneDBAssociato.ToString.Trim <> PrefissoPostazione.ToString.Trim Then
                                                                                                    SwUpdPerEliminato = True
                                                                                                End If
                                                                                            End If

                                                                                            If SwDescrizionePostazione = True Then
                                                                                                SQLQuery = SQLQuery & "   DescrizionePostazione = '" & FormattaStringaPerQuerySQL(DescrizionePostazione.ToString) & "',"
                                                                                                If DescrizionePostazioneDBAssociata.ToString.Trim <> DescrizionePostazione.ToString.Trim Then
                                                                                                    SwUpdPerEliminato = True
                                                                                                End If
                                                                                            End If

                                                                                            If SwRuolo = True Then
                                                                                                SQLQuery = SQLQuery & "   Ruolo = '" & FormattaStringaPerQuerySQL(RuoloPostazione.ToString) & "',"
                                                                                                If RuoloPostazioneDBAssociato.ToString.Trim <> RuoloPostazione.ToString.Trim Then
                                                                                                    SwUpdPerEliminato = True
                                                                                                End If
                                                                                            End If

                                                                                            ' The domain user is rewritten only when both parts
                                                                                            ' were sent and are non-blank. The change test
                                                                                            ' compares the stored SID with the one resolved at
                                                                                            ' step 17, both through BinaryToSQLString.
                                                                                            If SwDominioWorkgroup And SwNomeUtente AndAlso
                                                                                                (Trim(DominioWorkgroupPostazione.ToString) <> "" And Trim(NomeUtentePostazione.ToString) <> "") Then
                                                                                                SQLQuery = SQLQuery & "   SIDUtenteDominioAssociato = suser_sid('" & FormattaStringaPerQuerySQL(Trim(DominioWorkgroupPostazione.ToString) & "\" & Trim(NomeUtentePostazione.ToString)) & "'),"
                                                                                                If BinaryToSQLString(UtenteDominioDBAssociato) <> BinaryToSQLString(DominioWorkGroupOperatore) Then
                                                                                                    SwUpdPerEliminato = True
                                                                                                End If
                                                                                            End If

                                                                                            If SwTelefono = True Then
                                                                                                SQLQuery = SQLQuery & " Telefono = '" & FormattaStringaPerQuerySQL(TelefonoUtente.ToString) & "',"
                                                                                                If TelefonoPostazioneDBAssociato.ToString.Trim <> TelefonoUtente.ToString.Trim Then
                                                                                                    SwUpdPerEliminato = True
                                                                                                End If
                                                                                            End If

                                                                                            If SwTelefono2 = True Then
                                                                                                SQLQuery = SQLQuery & " Telefono2 = '" & FormattaStringaPerQuerySQL(TelefonoUtente2.ToString) & "',"
                                                                                                If TelefonoPostazione2DBAssociato.ToString.Trim <> TelefonoUtente2.ToString.Trim Then
                                                                                                    SwUpdPerEliminato = True
                                                                                                End If
                                                                                            End If

                                                                                            If SwTelefonoMobile = True Then
                                                                                                SQLQuery = SQLQuery & " TelefonoMobile = '" & FormattaStringaPerQuerySQL(TelefonoMobileUtente.ToString) & "',"
                                                                                                If TelefonoMobilePostazioneDBAssociato.ToString.Trim <> TelefonoMobileUtente.ToString.Trim Then
                                                                                                    SwUpdPerEliminato = True
                                                                                                End If
                                                                                            End If

                                                                                            If SwTelefonoFax = True Then
                                                                                                SQLQuery = SQLQuery & " TelefonoFax = '" & FormattaStringaPerQuerySQL(TelefonoFaxUtente.ToString) & "',"
                                                                                                If TelefonoFaxPostazioneDBAssociato.ToString.Trim <> TelefonoFaxUtente.ToString.Trim Then
                                                                                                    SwUpdPerEliminato = True
                                                                                                End If
                                                                                            End If

                                                                                            If SwTelefonoAbitazione = True Then
                                                                                                SQLQuery = SQLQuery & " TelefonoAbitazione = '" & FormattaStringaPerQuerySQL(TelefonoAbitazione.ToString) & "',"
                                                                                                If TelefonoAbitazione1DBAssociato.ToString.Trim <> TelefonoAbitazione.ToString.Trim Then
                                                                                                    SwUpdPerEliminato = True
                                                                                                End If
                                                                                            End If

                                                                                            If SwTelefonoAbitazione2 = True Then
                                                                                                SQLQuery = SQLQuery & " TelefonoAbitazione2 = '" & FormattaStringaPerQuerySQL(TelefonoAbitazione2.ToString) & "',"
                                                                                                If TelefonoAbitazione2DBAssociato.ToString.Trim <> TelefonoAbitazione2.ToString.Trim Then
                                                                                                    SwUpdPerEliminato = True
                                                                                                End If
                                                                                            End If

                                                                                            If SwEMail = True Then
                                                                                                SQLQuery = SQLQuery & " EMail = '" & FormattaStringaPerQuerySQL(eMailUtente.ToString) & "',"
                                                                                                If EMailDBAssociata.ToString.Trim <> eMailUtente.ToString.Trim Then
                                                                                                    SwUpdPerEliminato = True
                                                                                                End If
                                                                                            End If

                                                                                            If SwDipartimento = True Then
                                                                                                SQLQuery = SQLQuery & " Dipartimento = '" & FormattaStringaPerQuerySQL(DipartimentoUtente.ToString) & "',"
                                                                                                If DipartimentoPostazioneDBAssociato.ToString.Trim <> DipartimentoUtente.ToString.Trim Then
                                                                                                    SwUpdPerEliminato = True
                                                                                                End If
                                                                                            End If

                                                                                            If SwMatricolaAziendale = True Then
                                                                                                SQLQuery = SQLQuery & " MatricolaAziendale = '" & FormattaStringaPerQuerySQL(MatricolaAziendale.ToString) & "',"
                                                                                                If MatricolaAziendaleDBAssociata.ToString.Trim <> MatricolaAziendale.ToString.Trim Then
                                                                                                    SwUpdPerEliminato = True
                                                                                                End If
                                                                                            End If

                                                                                            If SwNotePostazione = True Then
                                                                                                SQLQuery = SQLQuery & " NotePostazione = '" & FormattaStringaPerQuerySQL(NotePostazione.ToString) & "',"
                                                                                                If NotePostazioneDBAssociata.ToString.Trim <> NotePostazione.ToString.Trim Then
                                                                                                    SwUpdPerEliminato = True
                                                                                                End If
                                                                                            End If

                                                                                            If SwImmagineUtente = True Then
                                                                                                ' non è possibile controllare la diversità su immagini così grandi
                                                                                                SQLQuery = SQLQuery & " ImmagineUtente = @ImmagineUtente,"
                                                                                            End If

                                                                                            ' The manager link is only ever set, never cleared.
                                                                                            ' A GUID_NULLO SIDOperatoreManager leaves the stored
                                                                                            ' SIDPostazioneManager unchanged.
                                                                                            If SIDOperatoreManager <> GUID_NULLO Then
                                                                                                SQLQuery = SQLQuery & " SIDPostazioneManager = '" & SIDOperatoreManager.ToString & "',"
                                                                                                If SIDOperatoreManagerDBAssociato <> SIDOperatoreManager Then
                                                                                                    SwUpdPerEliminato = True
                                                                                                End If
                                                                                            End If

                                                                                            ' Always appended last, with no trailing comma. It
                                                                                            ' closes the SET list that the optional clauses
                                                                                            ' above leave open, so the list is never empty.
                                                                                            SQLQuery = SQLQuery & " SIDOperatoreModifica = " & BinaryToSQLString(myConfSidOperatore) & ", "
                                                                                            SQLQuery = SQLQuery & " DataModifica = " & TimeToSQLString(DataOraAdesso)
                                                                                            ' The row is addressed by both organisation and key,
                                                                                            ' exactly as read at step 17.
                                                                                            SQLQuery = SQLQuery & " where SIDOrganizzazione = '" & SIDOrganizzazionePostazione.ToString & "'"
                                                                                            SQLQuery = SQLQuery & " and SIDPostazione = '" & SIDPostazioneTrovata.ToString & "'"

                                                                                            mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                                            mySqlCommand.Transaction = transazione

                                                                                            ' The parameter is added only when the SQL text
                                                                                            ' refers to @ImmagineUtente.
                                                                                            If SwImmagineUtente = True Then
                                                                                                mySqlCommand.Parameters.Add("@ImmagineUtente", SqlDbType.VarBinary, -1).Value = StringToBinary("0x" & ImmagineUtente.ToString)
                                                                                            End If

                                                                                            ' A failure of step 18 rolls back with -1.
                                                                                            ProgressivoPassoLogica = 18

                                                                                            Try
                                                                                                mySqlCommand.ExecuteNonQuery()
                                                                                            Catch ex As Exception
                                                                                                ErroreSql = True
                                                                                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                                            End Try

                                                                                            ' After a successful update, the transaction commits
                                                                                            ' with Ritorno 2 when no field changed or logging is
                                                                                            ' off. With logging on, change rows are written only
                                                                                            ' on the HardwareServerModifica server, and
                                                                                            ' otherwise the update is rolled back with -56.
                                                                                            If ErroreSql = False Then

                                                                                                ' Inserimento del log sull'update della postazione
                                                                                                If SwUpdPerEliminato = True Then

                                                                                                    ' The log switch and server come from the
                                                                                                    ' Organizzazioni row read at step 5. If that read
                                                                                                    ' found no row, they keep False and an empty string.
                                                                                                    If myOrgAttivaLogPostazioni = True Then
                                                                                                        ' Both sides were upper-cased when read. Trim and
                                                                                                        ' UCase here make the test ignore padding and case.
                                                                                                        If UCase(myOrgHardwareServerModifica.Trim) = UCase(myConfServerName.Trim) Then
                                                                                                            If SwUpdPerEliminato = True Then

                                                                                                                ' Next change number: a stored 4 becomes 5. That
                                                                                                                ' number is shared by the header at step 19 and by
                                                                                                                ' every detail row, and step 31 writes it back.
                                                                                                                UltimoProgressivoModificaDBAssociato += 1
                                                                                                                ' Step 19 writes the header of this change:
                                                                                                                ' organisation, workstation, change number, time and
                                                                                                                ' the caller's SID.
                                                                                                                SQLQuery = "insert into PostazioniLogModifiche"
                                                                                                                SQLQuery = SQLQuery & " (SIDOrganizzazione, SIDPostazione, ProgressivoModifica,"
                                                                                                                SQLQuery = SQLQuery & " DataModifica, SIDOperatoreModifica)"
                                                                                                                SQLQuery = SQLQuery & " values('" & SIDOrganizzazionePostazione.ToString & "',"
                                                                                                                SQLQuery = SQLQuery & " '" & SIDPostazioneTrovata.ToString & "',"
                                                                                                                ' The Integer is concatenated into the SQL text as a
                                                                                                                ' plain number.
                                                                                                                SQLQuery = SQLQuery & UltimoProgressivoModificaDBAssociato & ","
                                                                                                                SQLQuery = SQLQuery & TimeToSQLString(DataOraAdesso) & ","
                                                                                                                SQLQuery = SQLQuery & BinaryToSQLString(myConfSidOperatore) & ")"

                                                                                                                mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                                                                mySqlCommand.Transaction = transazione

                                                                                                                ' A failure of step 19 rolls back the update with
                                                                                                                ' -1.
                                                                                                                ProgressivoPassoLogica = 19

                                                                                                                Try
                                                                                                                    mySqlCommand.ExecuteNonQuery()
                                                                                                                Catch ex As Exception
                                                                                                                    ErroreSql = True
                                                                                                                    StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                                                    MyPipe.Send(StringaErrore.ToString)
                                                                                                                End Try

                                                                                                                ' With the header written, detail rows follow in a
                                                                                                                ' fixed order, one per changed field. A failing
                                                                                                                ' detail skips all later details and the step 31
                                                                                                                ' update. ErroreSql stays False, so the transaction
                                                                                                                ' still commits with Ritorno 2.
                                                                                                                If ErroreSql = False Then
                                                                                                                    ' Campo Matricola Aziendale
                                                                                                                    SwErroreEliminazioneLogContemporanei = False
                                                                                                                    ' A detail row is written only for a field that was
                                                                                                                    ' both supplied and changed. The test repeats the
                                                                                                                    ' trimmed comparison used while building the UPDATE.
                                                                                                                    If SwMatricolaAziendale = True AndAlso MatricolaAziendaleDBAssociata.ToString.Trim <> MatricolaAziendale.ToString.Trim Then
                                                                                                                        ' StringaModificaPostazioneTesto returns the SQL
                                                                                                                        ' text for one detail row of a text field. It takes
                                                                                                                        ' the organisation, workstation, change number,
                                                                                                                        ' field code and the old and new values.
                                                                                                                        SQLQuery = StringaModificaPostazioneTesto(SIDOrganizzazionePostazione, SIDPostazioneTrovata, UltimoProgressivoModificaDBAssociato,
                                                                                                                                                                  CodiceCampoModificatoInPostazione.CampoMatricolaAziendale,
                                                                                                                                                                  MatricolaAziendaleDBAssociata.ToString, MatricolaAziendale.ToString)
                                                                                                                        mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                                                                        mySqlCommand.Transaction = transazione

                                                                                                                        ProgressivoPassoLogica = 20

                                                                                                                        Try
                                                                                                                            mySqlCommand.ExecuteNonQuery()
                                                                                                                        Catch ex As Exception
                                                                                                                            ' A detail failure sets the log error flag, not
                                                                                                                            ' ErroreSql, so it does not undo the station update.
                                                                                                                            SwErroreEliminazioneLogContemporanei = True
                                                                                                                            StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                                                            MyPipe.Send(StringaErrore.ToString)
                                                                                                                        End Try
                                                                                                                    End If

                                                                                                                    ' Prefisso
                                                                                                                    If SwErroreEliminazioneLogContemporanei = False Then
                                                                                                                        If SwPrefisso = True AndAlso PrefissoPostazioneDBAssociato.ToString.Trim <> PrefissoPostazione.ToString.Trim Then
                                                                                                                            SQLQuery = StringaModificaPostazioneTesto(SIDOrganizzazionePostazione, SIDPostazioneTrovata, UltimoProgressivoModificaDBAssociato,
                                                                                                                                                                      CodiceCampoModificatoInPostazione.CampoPrefisso,
                                                                                                                                                                      PrefissoPostazioneDBAssociato.ToString, PrefissoPostazione.ToString)
                                                                                                                            mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                                                                            mySqlCommand.Transaction = transazione

                                                                                                                            ProgressivoPassoLogica = 21

                                                                                                                            Try
                                                                                                                                mySqlCommand.ExecuteNonQuery()
                                                                                                                            Catch ex As Exception
                                                                                                                                SwErroreEliminazioneLogContemporanei = True
                                                                                                                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                                                                            End Try
                                                                                                                        End If
                                                                                                                    End If

                                                                                                                    ' DescrizionePostazione
                                                                                                                    If SwErroreEliminazioneLogContemporanei = False Then
                                                                                                                        If SwDescrizionePostazione = True AndAlso DescrizionePostazioneDBAssociata.ToString.Trim <> DescrizionePostazione.ToString.Trim Then
                                                                                                                            SQLQuery = StringaModificaPostazioneTesto(SIDOrganizzazionePostazione, SIDPostazioneTrovata, UltimoProgressivoModificaDBAssociato,
                                                                                                                                                                      CodiceCampoModificatoInPostazione.CampoDescrizionePostazione,
                                                                                                                                                                      DescrizionePostazioneDBAssociata.ToString, DescrizionePostazione.ToString)
                                                                                                                            mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                                                                            mySqlCommand.Transaction = transazione

                                                                                                                            ' Step 21 is shared by prefix, description and role,
                                                                                                                            ' so a message tagged 0021 may come from any of the
                                                                                                                            ' three.
                                                                                                                            ProgressivoPassoLogica = 21

                                                                                                                            Try
                                                                                                                                mySqlCommand.ExecuteNonQuery()
                                                                                                                            Catch ex As Exception
                                                                                                                                SwErroreEliminazioneLogContemporanei = True
                                                                                                                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                                                                            End Try
                                                                                                                        End If
                                                                                                                    End If

                                                                                                                    ' Ruolo
                                                                                                                    If SwErroreEliminazioneLogContemporanei = False Then
                                                                                                                        If SwRuolo = True AndAlso RuoloPostazioneDBAssociato.ToString.Trim <> RuoloPostazione.ToString.Trim Then
                                                                                                                            SQLQuery = StringaModificaPostazioneTesto(SIDOrganizzazionePostazione, SIDPostazioneTrovata, UltimoProgressivoModificaDBAssociato,
                                                                                                                                                                      CodiceCampoModificatoInPostazione.CampoRuolo,
                                                                                                                                                                      RuoloPostazioneDBAssociato.ToString, RuoloPostazione.ToString)
                                                                                                                            mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                                                                            mySqlCommand.Transaction = transazione

                                                                                                                            ProgressivoPassoLogica = 21

                                                                                                                            Try
                                                                                                                                mySqlCommand.ExecuteNonQuery()
                                                                                                                            Catch ex As Exception
                                                                                                                                SwErroreEliminazioneLogContemporanei = True
                                                                                                                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                                                                            End Try
                                                                                                                        End If
                                                                                                                    End If

                                                                                                                    ' UtenteDominioDBAssociato
                                                                                                                    If SwErroreEliminazioneLogContemporanei = False Then
                                                                                                                        ' The domain-user detail uses the same condition as
                                                                                                                        ' the UPDATE clause. UtenteDominioWorkgroup must be
                                                                                                                        ' non-empty, which requires both domain and user,
                                                                                                                        ' and the stored and resolved SIDs must differ.
                                                                                                                        If UtenteDominioWorkgroup <> "" AndAlso BinaryToSQLString(UtenteDominioDBAssociato) <> BinaryToSQLString(DominioWorkGroupOperatore) Then
                                                                                                                            ' StringaModificaPostazioneVarbinary builds the
                                                                                                                            ' detail row for a binary field from the stored and
                                                                                                                            ' the newly resolved SID arrays.
                                                                                                                            SQLQuery = StringaModificaPostazioneVarbinary(SIDOrganizzazionePostazione, SIDPostazioneTrovata, UltimoProgressivoModificaDBAssociato,
                                                                                                                                                                          CodiceCampoModificatoInPostazione.CampoUtenteDominioAssociato,
                                                                                                                                                                          UtenteDominioDBAssociato, DominioWorkGroupOperatore)
                                                                                                                            mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                                                                            mySqlCommand.Transaction = transazione

                                                                                                                            ProgressivoPassoLogica = 22

                                                                                                                            Try
                                                                                                                                mySqlCommand.ExecuteNonQuery()
                                                                                                                            Catch ex As Exception
                                                                                                                                SwErroreEliminazioneLogContemporanei = True
                                                                                                                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                                                                            End Try
                                                                                                                        End If
                                                                                                                    End If

                                                                                                                    ' Telefono
                                                                                                                    If SwErroreEliminazioneLogContemporanei = False Then
                                                                                                                        ' Phones, e-mail and department follow the same
                                                                                                                        ' pattern. Each uses its own step number from 23 to
                                                                                                                        ' 30, so a message tag names the failing field.
                                                                                                                        If SwTelefono = True AndAlso TelefonoPostazioneDBAssociato.ToString.Trim <> TelefonoUtente.ToString.Trim Then
                                                                                                                            SQLQuery = StringaModificaPostazioneTesto(SIDOrganizzazionePostazione, SIDPostazioneTrovata, UltimoProgressivoModificaDBAssociato,
                                                                                                                                                                      CodiceCampoModificatoInPostazione.CampoTelefono,
                                                                                                                                                                      TelefonoPostazioneDBAssociato.ToString, TelefonoUtente.ToString)
                                                                                                                            mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                                                                            mySqlCommand.Transaction = transazione

                                                                                                                            ProgressivoPassoLogica = 23

                                                                                                                            Try
                                                                                                                                mySqlCommand.ExecuteNonQuery()
                                                                                                                            Catch ex As Exception
                                                                                                                                SwErroreEliminazioneLogContemporanei = True
                                                                                                                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                                                                            End Try
                                                                                                                        End If
                                                                                                                    End If

                                                                                                                    ' Telefono2
                                                                                                                    If SwErroreEliminazioneLogContemporanei = False Then
                                                                                                                        If SwTelefono2 = True AndAlso TelefonoPostazione2DBAssociato.ToString.Trim <> TelefonoUtente2.ToString.Trim Then
                                                                                                                            SQLQuery = StringaModificaPostazioneTesto(SIDOrganizzazionePostazione, SIDPostazioneTrovata, UltimoProgressivoModificaDBAssociato,
                                                                                                                                                                      CodiceCampoModificatoInPostazione.CampoTelefono2,
                                                                                                                                                                      TelefonoPostazione2DBAssociato.ToString, TelefonoUtente2.ToString)
                                                                                                                            mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                                                                            mySqlCommand.Transaction = transazione

                                                                                                                            ProgressivoPassoLogica = 24

                                                                                                                            Try
                                                                                                                                mySqlCommand.ExecuteNonQuery()
                                                                                                                            Catch ex As Exception
                                                                                                                                SwErroreEliminazioneLogContemporanei = True
                                                                                                                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                                                                            End Try
                                                                                                                        End If
                                                                                                                    End If

                                                                                                                    ' TelefonoMobile
                                                                                                                    If SwErroreEliminazioneLogContemporanei = False Then
                                                                                                                        If SwTelefonoMobile = True AndAlso TelefonoMobilePostazioneDBAssociato.ToString.Trim <> TelefonoMobileUtente.ToString.Trim Then
                                                                                                                            SQLQuery = StringaModificaPostazioneTesto(SIDOrganizzazionePostazione, SIDPostazioneTrovata, UltimoProgressivoModificaDBAssociato,
                                                                                                                                                                      CodiceCampoModificatoInPostazione.CampoTelefonoMobile,
                                                                                                                                                                      TelefonoMobilePostazioneDBAssociato.ToString, TelefonoMobileUtente.ToString)
                                                                                                                            mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                                                                            mySqlCommand.Transaction = transazione

                                                                                                                            ProgressivoPassoLogica = 25

                                                                                                                            Try
                                                                                                                                mySqlCommand.ExecuteNonQuery()
                                                                                                                            Catch ex As Exception
                                                                                                                                SwErroreEliminazioneLogContemporanei = True
                                                                                                                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                                                                            End Try
                                                                                                                        End If
                                                                                                                    End If

                                                                                                                    ' TelefonoFax
                                                                                                                    If SwErroreEliminazioneLogContemporanei = False Then
                                                                                                                        If SwTelefonoFax = True AndAlso TelefonoFaxPostazioneDBAssociato.ToString.Trim <> TelefonoFaxUtente.ToString.Trim Then
                                                                                                                            SQLQuery = StringaModificaPostazioneTesto(SIDOrganizzazionePostazione, SIDPostazioneTrovata, UltimoProgressivoModificaDBAssociato,
                                                                                                                                                                      CodiceCampoModificatoInPostazione.CampoTelefonoFax,
                                                                                                                                                                      TelefonoFaxPostazioneDBAssociato.ToString, TelefonoFaxUtente.ToString)
                                                                                                                            mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                                                                            mySqlCommand.Transaction = transazione

                                                                                                                            ProgressivoPassoLogica = 26

                                                                                                                            Try
                                                                                                                                mySqlCommand.ExecuteNonQuery()
                                                                                                                            Catch ex As Exception
                                                                                                                                SwErroreEliminazioneLogContemporanei = True
                                                                                                                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                                                                            End Try
                                                                                                                        End If
                                                                                                                    End If

                                                                                                                    ' TelefonoAbitazione
                                                                                                                    If SwErroreEliminazioneLogContemporanei = False Then
                                                                                                                        If SwTelefonoAbitazione = True AndAlso TelefonoAbitazione1DBAssociato.ToString.Trim <> TelefonoAbitazione.ToString.Trim Then
                                                                                                                            SQLQuery = StringaModificaPostazioneTesto(SIDOrganizzazionePostazione, SIDPostazioneTrovata, UltimoProgressivoModificaDBAssociato,
                                                                                                                                                                      CodiceCampoModificatoInPostazione.CampoTelefonoAbitazione,
                                                                                                                                                                      TelefonoAbitazione1DBAssociato.ToString, TelefonoAbitazione.ToString)
                                                                                                                            mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                                                                            mySqlCommand.Transaction = transazione

                                                                                                                            ProgressivoPassoLogica = 27

                                                                                                                            Try
                                                                                                                                mySqlCommand.ExecuteNonQuery()
                                                                                                                            Catch ex As Exception
                                                                                                                                SwErroreEliminazioneLogContemporanei = True
                                                                                                                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                                                                            End Try
                                                                                                                        End If
                                                                                                                    End If

                                                                                                                    ' TelefonoAbitazione2
                                                                                                                    If SwErroreEliminazioneLogContemporanei = False Then
                                                                                                                        If SwTelefonoAbitazione2 = True AndAlso TelefonoAbitazione2DBAssociato.ToString.Trim <> TelefonoAbitazione2.ToString.Trim Then
                                                                                                                            SQLQuery = StringaModificaPostazioneTesto(SIDOrganizzazionePostazione, SIDPostazioneTrovata, UltimoProgressivoModificaDBAssociato,
                                                                                                                                                                      CodiceCampoModificatoInPostazione.CampoTelefonoAbitazione2,
                                                                                                                                                                      TelefonoAbitazione2DBAssociato.ToString, TelefonoAbitazione2.ToString)
                                                                                                                            mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                                                                            mySqlCommand.Transaction = transazione

                                                                                                                            ProgressivoPassoLogica = 28

                                                                                                                            Try
                                                                                                                                mySqlCommand.ExecuteNonQuery()
                                                                                                                            Catch ex As Exception
                                                                                                                                SwErroreEliminazioneLogContemporanei = True
                                                                                                                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                                                                            End Try
                                                                                                                        End If
                                                                                                                    End If

                                                                                                                    ' EMail
                                                                                                                    If SwErroreEliminazioneLogContemporanei = False Then
                                                                                                                        If SwEMail = True AndAlso EMailDBAssociata.ToString.Trim <> eMailUtente.ToString.Trim Then
                                                                                                                            SQLQuery = StringaModificaPostazioneTesto(SIDOrganizzazionePostazione, SIDPostazioneTrovata, UltimoProgressivoModificaDBAssociato,
                                                                                                                                                                      CodiceCampoModificatoInPostazione.CampoEMail,
                                                                                                                                                                      EMailDBAssociata.ToString, eMailUtente.ToString)
                                                                                                                            mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                                                                            mySqlCommand.Transaction = transazione

                                                                                                                            ProgressivoPassoLogica = 29

                                                                                                                            Try
                                                                                                                                mySqlCommand.ExecuteNonQuery()
                                                                                                                            Catch ex As Exception
                                                                                                                                SwErroreEliminazioneLogContemporanei = True
                                                                                                                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                                                                            End Try
                                                                                                                        End If
                                                                                                                    End If

                                                                                                                    ' Dipartimento
                                                                                                                    If SwErroreEliminazioneLogContemporanei = False Then
                                                                                                                        ' Notes, image and manager link get no detail row. A
                                                                                                                        ' change only to NotePostazione or to the manager
                                                                                                                        ' link writes a header with no details.
                                                                                                                        If SwDipartimento = True AndAlso DipartimentoPostazioneDBAssociato.ToString.Trim <> DipartimentoUtente.ToString.Trim Then
                                                                                                                            SQLQuery = StringaModificaPostazioneTesto(SIDOrganizzazionePostazione, SIDPostazioneTrovata, UltimoProgressivoModificaDBAssociato,
                                                                                                                                                                      CodiceCampoModificatoInPostazione.CampoDipartimento,
                                                                                                                                                                      DipartimentoPostazioneDBAssociato.ToString, DipartimentoUtente.ToString)
                                                                                                                            mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                                                                            mySqlCommand.Transaction = transazione

                                                                                                                            ProgressivoPassoLogica = 30

                                                                                                                            Try
                                                                                                                                mySqlCommand.ExecuteNonQuery()
                                                                                                                            Catch ex As Exception
                                                                                                                                SwErroreEliminazioneLogContemporanei = True
                                                                                                                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                                                                MyPipe.Send(StringaErrore.ToString)
                                                                                                                            End Try
                                                                                                                        End If
                                                                                                                    End If

                                                                                                                    ' Aggiornamento del progressivo di modifica
                                                                                                                    If SwErroreEliminazioneLogContemporanei = False Then
                                                                                                                        ' Step 31 stores the new change number on the
                                                                                                                        ' workstation so the next logged change continues
                                                                                                                        ' from it. It runs only when every detail insert
                                                                                                                        ' succeeded.
                                                                                                                        SQLQuery = "update Postazioni"
                                                                                                                        SQLQuery = SQLQuery & " set UltimoProgressivoModifica = " & UltimoProgressivoModificaDBAssociato
                                                                                                                        SQLQuery = SQLQuery & " where SIDOrganizzazione = '" & SIDOrganizzazionePostazione.ToString & "'"
                                                                                                                        SQLQuery = SQLQuery & "   and SIDPostazione = '" & SIDPostazioneTrovata.ToString & "'"
                                                                                                                        mySqlCommand = New SqlCommand(SQLQuery, TempConnessione)
                                                                                                                        mySqlCommand.Transaction = transazione

                                                                                                                        ProgressivoPassoLogica = 31

                                                                                                                        Try
                                                                                                                            mySqlCommand.ExecuteNonQuery()
                                                                                                                        Catch ex As Exception
                                                                                                                            ' Unlike a detail failure, a failure of step 31 sets
                                                                                                                            ' ErroreSql and rolls back the whole update with -1.
                                                                                                                            ErroreSql = True
                                                                                                                            StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
                                                                                                                            MyPipe.Send(StringaErrore.ToString)
                                                                                                                        End Try
                                                                                                                    End If

                                                                                                                    If ErroreSql = False Then
                                                                                                                        ' Station update, header, details and change number
                                                                                                                        ' are committed together with Ritorno 2.
                                                                                                                        transazione.Commit()
                                                                                                                        Ritorno = 2
                                                                                                                    Else
                                                                                                                        transazione.Rollback()
                                                                                                                        Ritorno = -1
                                                                                                                    End If
                                                                                                                Else
                                                                                                                    ' Errore su Insert log su modifica campi postazione
                                                                                                                    transazione.Rollback()
                                                                                                                    ' The header insert at step 19 failed, so the update
                                                                                                                    ' is undone with -1.
                                                                                                                    Ritorno = -1
                                                                                                                End If

                                                                                                            Else
                                                                                                                transazione.Commit()
                                                                                                                Ritorno = 2
                                                                                                            End If

                                                                                                        Else
                                                                                                            transazione.Rollback()
                                                                                                            ' Logging is on, but this server is not the one
                                                                                                            ' named in HardwareServerModifica, so the station
                                                                                                            ' update is rolled back with -56.
                                                                                                            Ritorno = -56
                                                                                                        End If

                                                                                                    Else
                                                                                                        ' Log non attivato per l'organizzazione
                                                                                                        transazione.Commit()
                                                                                                        ' Logging is off for this organisation: the update
                                                                                                        ' is committed without any log rows.
                                                                                                        Ritorno = 2
                                                                                                    End If

                                                                                                Else
                                                                                                    ' Nessun campo variato
                                                                                                    transazione.Commit()
                                                                                                    ' Fields were rewritten with unchanged values, so
                                                                                                    ' there is nothing to log and the update is
                                                                                                    ' committed.
                                                                                                    Ritorno = 2
                                                                                                End If

                                                                                            Else
                                                                                                transazione.Rollback()
                                                                                                ' The UPDATE at step 18 failed.
                                                                                                Ritorno = -1
                                                                                            End If

                                                                                        Else
                                                                                            ' Postazione non presente in tabella Postazioni
                                                                                            transazione.Rollback()
                                                                                            ' -8: neither the direct key nor the uniqueness text
                                                                                            ' found a Postazioni row.
                                                                                            Ritorno = -8
                                                                                        End If

                                                                                    Else
                                                                                        ' Errore durante ricerca su Postazione
                                                                                        transazione.Rollback()
                                                                                        Ritorno = -1
                                                                                    End If

                                                                                End If
                                                                            Else
                                                                                transazione.Rollback()
                                                                            End If
                                                                        End If
                                                                    Else
                                                                        transazione.Rollback()
                                                                        Ritorno = -1
                                                                    End If
                                                                Else
                                                                    transazione.Rollback()
                                                                    Ritorno = -1
                                                                End If
                                                            Else
                                                                Ritorno = 17
                                                            End If
                                                        ElseIf ErroreSql = False Then
                                                            ' Reached with -171, -172, -175 or -177. The commit
                                                            ' keeps the refreshed contact data or the new
                                                            ' approval request.
                                                            transazione.Commit()
                                                        Else
                                                            ' Errors at steps 7 to 9 set -1 before reaching
                                                            ' here, and the rollback undoes any approval-list
                                                            ' change.
                                                            transazione.Rollback()
                                                        End If

                                                    Else
                                                        ' Connettore non configurato per accettare aggiornamenti
                                                        transazione.Rollback()
                                                        ' -143: no connector row matches the GUID and the
                                                        ' server name sent.
                                                        Ritorno = -143
                                                    End If
                                                Else
                                                    ' Errore durante ricerca su Connettori
                                                    transazione.Rollback()
                                                    Ritorno = -1
                                                End If
                                            Else
                                                transazione.Rollback()
                                                ' -6: this server is not the organisation's
                                                ' HomeServer.
                                                Ritorno = -6
                                            End If
                                        Else
                                            transazione.Rollback()
                                            ' -5: an organisation limit was given, but no
                                            ' Organizzazioni row matches it.
                                            Ritorno = -5
                                        End If
                                    Else
                                        ' Errore sulla lettura della configurazione Organizzazione
                                        transazione.Rollback()
                                        Ritorno = -1
                                    End If
                                Else
                                    ' Aggiornamento del database già in corso
                                    transazione.Rollback()
                                    ' -4: an update is flagged in progress, or Configurazione has
                                    ' no row.
                                    Ritorno = -4
                                End If
                            Else
                                ' Errore durante ricerca su tabella Configurazione
                                transazione.Rollback()
                                Ritorno = -1
                            End If
                        Else
                            ' Errore nel controllo di congruenza del progressivo data/ora
                            transazione.Rollback()
                            ' -3: LX007 did not return the expected year-derived value.
                            Ritorno = -3
                        End If
                    Else
                        transazione.Rollback()
                        Ritorno = -1
                    End If
                Else
                    transazione.Rollback()
                    Ritorno = -1
                End If
            Else
                transazione.Rollback()
                Ritorno = -1
            End If

        Catch ex As Exception
            ' Any exception not caught by an inner Try ends here. The tag adds ' - 0000 - LP: '
            ' and the last step reached, so an exception while reading the step 17 row gives '[' &
            ' NomeProcedura & ' - 0000 - LP: 0017] - ' followed by the message.
            StringaErrore = "[" & NomeProcedura.ToString & " - 0000 - LP: " & Right("0000" & ProgressivoPassoLogica.ToString, 4) & "] - " & ex.Message
            MyPipe.Send(StringaErrore.ToString)
            ' A reader left open, for instance after a failed column read, is closed before the
            ' rollback.
            If Not InternalRecordSet Is Nothing AndAlso Not InternalRecordSet.IsClosed Then InternalRecordSet.Close()
            ' transazione is Nothing when the failure happened before BeginTransaction, for
            ' example while building the uniqueness text or opening the connection.
            If Not transazione Is Nothing Then
                transazione.Rollback()
            End If
            Ritorno = -1
        Finally
            ' The context connection is disposed on every path, including the early return for the
            ' rights probe, where it is still Nothing and is skipped.
            If Not TempConnessione Is Nothing Then
                TempConnessione.Dispose()
            End If
        End Try
    End Sub
End Class
