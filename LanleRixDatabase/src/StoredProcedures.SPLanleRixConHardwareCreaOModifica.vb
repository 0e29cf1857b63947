' Receives a machine inventory as XML from a connector and, in one transaction on the SQL CLR
' context connection, creates a new Hardware row or updates the matching one together with its
' sub-blocks. Header fields are read first, each with a Boolean from its helper that later decides
' whether the column is written on update, and then normalized. Gates run in order: server
' identity, the LX004 check, the Configurazione update flag, organization, connector and optional
' approval. LX006 then selects creation (8) or update (7), and updates may add change-log rows.
' Results return through Ritorno and StringaErrore; failures also go out via the pipe, tagged by
' the step counter Rit.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports System.Xml
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures

    ''' <summary>
    ''' Entry point registered with SqlProcedure. Ritorno carries the outcome: 1 when a machine was
    ''' created, 19 when it was created but OggettoMail reported a failure, 2 when an existing row
    ''' was updated, and -1 for any failed statement or block writer. Other negatives mark a refused
    ''' gate, such as -3 for a failed LX004 comparison, -8 when no stored row matches, -56 when
    ''' logging is due on a server other than HardwareServerModifica, and -255 for a missing header.
    ''' A result from LX006 other than 7 or 8 is returned as it is, after a rollback.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPLanleRixConHardwareCreaOModifica(<Out()> ByRef Ritorno As SqlInt32, <Out()> ByRef StringaErrore As SqlString, _
            ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
            ByVal GUIDConnettore As SqlGuid, _
            ByVal NomeServerConnettore As SqlString, _
            ByVal SIDOrganizzazioneLimite As SqlGuid, _
            ByVal SwCreaMacchineNuoveInCarico As SqlBoolean, _
            ByVal LimiteMacchineNuoveInCarico As SqlInt16, _
            ByVal DominioWorkGroupLimite As SqlString, _
            ByVal UniquenessType As SqlInt16, _
            ByVal MainXMLObject As SqlXml)

        'Variabili per il database
        Const THIS_PROC As TipoProcedura = TipoProcedura.SPLanleRixConHardwareCreaOModifica
        ' Name of the stored procedure invoked as a check twice: once before anything is read, and
        ' again after a new Hardware row is inserted. Each call sends TempDay and TempMonth and
        ' must get back in @O_P03 a value that matches the year of TempoAttuale, otherwise the run
        ' stops with -3 and a rollback.
        Const cSPLanleRixConHardwareCheckDoppioAggiorna As String = "LX004"
        ' A fresh SqlCommand is created for every statement, so parameters added to one command
        ' never carry over to the next. Each new command must still be bound to cnTran before it
        ' executes.
        Dim cmd As SqlCommand
        Dim cn As SqlConnection
        ' Local transaction on the context connection. Every command here, the Funzioni_XML block
        ' writers and OggettoMail all receive it, so a Rollback removes the Hardware row, its
        ' sub-blocks and any log rows together. Paths that stop during XML parsing end before it
        ' is created, so they have nothing to commit or roll back.
        Dim cnTran As SqlTransaction
        ' A connection allows only one open data reader at a time, so each reader is closed inside
        ' its With block before the next command executes. The outer handler closes a reader that
        ' an exception left open.
        Dim MyReader As SqlDataReader
        ' Client message channel of the calling session. Each formatted error text is sent through
        ' it as soon as the step fails, in addition to being returned in StringaErrore, so the
        ' caller sees every trapped failure even when a later step overwrites StringaErrore.
        Dim pipe As SqlPipe
        Dim Par1 As SqlParameter
        Dim Par2 As SqlParameter
        ' Output parameter @O_P03 of the check procedure. Its value is copied into ValoreParNum
        ' and compared with the year-based expectation after each check call.
        Dim ParRit As SqlParameter

        'Variabili di lavoro
        Dim TempoAttuale As Date
        ' Day and month of TempoAttuale, each multiplied by MOLTIPLICATORE and reduced modulo
        ' DIVISORE1 or DIVISORE2. They are the two inputs of the check procedure and are
        ' recomputed identically before the second check.
        Dim TempDay As Integer
        Dim TempMonth As Integer
        ' Parsed form of MainXMLObject. Only the first child of the document and that node's
        ' direct children are examined; deeper nodes are left to the block writers.
        Dim XMLObject As XmlDocument
        ' Column cursor shared by all readers. It starts at 0 and is incremented after every Get
        ' call, so reads must follow the SELECT list exactly. Adding a column to a query means
        ' adding a read at the same position, otherwise every later field is read from the wrong
        ' column or with the wrong type.
        Dim iMark As Integer
        ' Step counter placed into every error text. It is set just before each statement that can
        ' fail, from 1 for the XML load up to 45 for saving the last log sequence, so a message
        ' identifies the failing statement. The outer handler reports the last value reached.
        Dim Rit As Short
        ' Holds @O_P03 as an Integer. A NULL output cannot be converted, so it reaches the outer
        ' handler with -1 instead of the -3 branch.
        Dim ValoreParNum As Integer
        Dim ParDesc As String
        Dim StringaSQL As String
        ' Failure flag for the main chain. Each trapped step sets it, later guards skip their
        ' work, and the paired Else rolls back and sets -1. It starts False and nothing resets it,
        ' so one failure ends the run.
        Dim SwErrore As Boolean
        ' Failure flag for the change-log detail inserts only. It is cleared once before them;
        ' after the first failed insert every remaining detail and the sequence update are
        ' skipped, and the run ends with a rollback and -1.
        Dim SwErroreModificaHardware As Boolean
        ' Starts True so that a Configurazione table without rows is treated as an update in
        ' progress and stops the run with -4.
        Dim SwInAggiornamento As Boolean
        ' True when at least one incoming header value differs from the stored one in the update
        ' path. A tag that is present but unchanged does not set it. The change log is considered
        ' only when it is True.
        Dim SwHardwareModificato As Boolean
        ' ManageHardwareObjects of the connector. When it is False the run returns -176 and
        ' commits without writing anything.
        Dim SwManageHardwareObjects As Boolean
        ' ApprovazioneClientRichiesta of the connector. When it is True, creation waits for an
        ' approved object record, and the new SIDHardware is linked back to that record.
        Dim SwApprovazioneClientRichiesta As Boolean
        ' Gate for the LX006 step. It becomes True directly when the connector needs no approval,
        ' or in the approval branch only when the approved object has an approval date. When it
        ' stays False, the run commits whatever the approval branch wrote and keeps that branch's
        ' Ritorno.
        Dim SwCreaHardware As Boolean
        ' UniquenessType converted to its enum for StringaUniquenessOggettoHardware. The same
        ' input also reaches LX006 as plain text, so both consumers see one value.
        Dim UniqueType As HardwareObjectUniquenessType
        ' Filter text built from the normalized header values. It is appended right after 'from
        ' Hardware' when the stored row has to be found without a known SIDHardware, so it must be
        ' a complete clause on its own.
        Dim TestoQueryUniquenessNameBuildere As String
        ' Created only after the insert and all eight block writers succeed. It uses the same
        ' connection and transaction, so anything it writes is committed together with the new
        ' machine.
        Dim OggettoMailCreating As OggettoMail

        'Variabili per XML
        Dim XMLRootNode As XmlNode
        ' Loop variable over the container's direct children.
        Dim XMLNodo As XmlNode
        ' Header element holding the machine attributes. If none is found, the run ends with -255
        ' before any connection is opened.
        Dim XMLObjectHeader As XmlNode
        ' Each list element is kept as found, or Nothing if missing, and handed unread to its
        ' Funzioni_XML writer in both the create and the update paths. When an element name
        ' repeats, only the last one is kept.
        Dim XMLListaComponentiSoftware As XmlNode
        Dim XMLListaComponentiHardware As XmlNode
        Dim XMLListaInterfacce As XmlNode
        Dim XMLListaAmministratoriLocali As XmlNode
        Dim XMLListaProfiliLocali As XmlNode
        Dim XMLListaDischiFisici As XmlNode
        Dim XMLListaDischiLogici As XmlNode
        Dim XMLListaServizi As XmlNode

        'Variabili per i valori da database
        Dim NomeServerDB As String
        ' Text of original_login(), or an empty string when it cannot be read as a string.
        Dim LoginOriginale As String
        ' SID of the original login, written as the operator of creation, modification and log
        ' rows through BinaryToSQLString. It begins as an 86-byte array and is replaced by the
        ' value read from the server, or by the fixed fallback when that value cannot be cast to a
        ' byte array.
        Dim SIDOperatore As Byte()
        ' Organization read from Organizzazioni. It stays GUID_NULLO when no row matches, which
        ' fails the organization gate unless SIDOrganizzazioneLimite is also GUID_NULLO.
        Dim SIDOrganizzazioneConnettore As Guid
        ' HomeServer of the organization, trimmed and uppercased. An empty value accepts any
        ' server.
        Dim NomeServerConnettoreDB As String
        ' Server named by the organization as the one that writes change logs. It is trimmed and
        ' uppercased for comparison with NomeServerDB.
        Dim HardwareServerModifica As String
        ' AttivaLogHardware of the organization. When it is False, an update that changed values
        ' commits with 2 and writes no log rows.
        Dim AttivaLogHardware As Boolean
        ' Connector GUID read back. It stays GUID_NULLO when no AggiornamentoConnettori row
        ' matches, which produces -143.
        Dim GUIDConnettoreLetto As Guid
        Dim GUIDOggetto As Guid
        Dim GUIDOggettoApprovato As Guid
        Dim GUIDSoftwareClient As Guid
        Dim VersioneSoftwareClient As String = ""
        Dim NoteApprovazione As String
        ' Approval time of the connector object. A NULL column becomes DATA_DUMMY, the
        ' not-approved marker tested before creation.
        Dim DataOraApprovazione As SqlDateTime
        ' SIDHardware linked to the approved object, or GUID_NULLO. In the update path it first
        ' chooses the lookup filter, then it is overwritten with the SIDHardware of the row
        ' actually found, which every later update and log row targets.
        Dim SIDHardwareApprovato As Guid
        ' Fresh SIDHardware for a created row, generated only when LX006 returns 8.
        Dim SIDHardwareNuovo As Guid
        ' Organization of the stored row found for update. GUID_NULLO after the lookup means no
        ' row was found (-8). When a row is found, the update, the block writers and the log rows
        ' use this value rather than SIDOrganizzazioneLimite.
        Dim SIDOrganizzazioneLetto As Guid

        'Caratteristiche dell'hardware lette dal database
        Dim NomeNetBIOS As String
        ' Stored values of the existing row, filled only in the update path. They are the baseline
        ' for SwHardwareModificato and supply the old values in change-log detail rows.
        Dim DominioWorkgroup As String
        Dim NomeSistemaOperativo As String
        Dim VersioneSistemaOperativo As String
        Dim ServicePackSistemaOperativo As String
        Dim LinguaSistemaOperativo As String
        Dim RAM As Long
        Dim TipoCPU As String
        Dim NumeroCPU As Short
        Dim NumeroCore As Short
        Dim NumeroVCPU As Short
        Dim VelocitàCPU As Short
        Dim SerialNumber As String
        ' The Rilevato columns hold the most recently detected value, while SerialNumber,
        ' Matricola and UUID keep the first non-blank one. Updates refresh the former whenever the
        ' tag is present and fill the latter only when they are blank.
        Dim SerialNumberRilevato As String
        Dim SerialNumber2 As String
        Dim VersioneBIOS As SqlString
        Dim DataBIOS As SqlDateTime
        Dim Matricola As String
        Dim MatricolaRilevata As String
        Dim UUID As Guid
        Dim UUIDRilevato As Guid
        Dim DescrizioneProduttoreRilevata As String
        Dim DescrizioneModelloRilevata As String
        Dim IMEI As String
        Dim IMEI2 As String
        Dim PUK As String
        Dim PIN As String
        Dim MSISDN As String
        Dim Note As String
        ' Sequence of the last change-log entry on the row. It is incremented once per logged
        ' update and then written back, so the header and detail rows of one update share the new
        ' number.
        Dim UltimoProgressivoModifica As Integer

        'Caratteristiche dell'hardware lette dall'XML
        Dim NomeNetBIOS_Letto As SqlString = ""
        ' Values parsed from the header. Each starts from a default assigned below (empty text, 0,
        ' DATA_DUMMY or GUID_NULLO). Creation writes these variables regardless of the found
        ' flags, so any default left in place is what a new row receives.
        Dim DataUltimaLogin_Letto As SqlDateTime
        Dim LoginUtente_Letto As SqlString
        Dim NomeUtente_Letto As SqlString = ""
        Dim DominioWorkgroup_Letto As SqlString
        Dim NomeSistemaOperativo_Letto As SqlString
        Dim VersioneSistemaOperativo_Letto As SqlString = ""
        Dim SPSistemaOperativo_Letto As SqlString
        Dim LinguaSistemaOperativo_Letto As SqlString
        Dim RAM_Letto As SqlInt64
        Dim NumeroCPU_Letto As SqlInt16
        Dim NumeroCore_Letto As SqlInt16
        Dim NumeroVCPU_Letto As SqlInt16
        Dim TipoCPU_Letto As SqlString
        Dim VelocitàCPU_Letto As SqlInt16
        Dim VersioneBIOS_Letto As SqlString
        Dim DataBIOS_Letto As SqlDateTime
        Dim Matricola_Letto As SqlString
        Dim SerialNumber_Letto As SqlString
        Dim SerialNumber2_Letto As SqlString
        Dim UUID_Letto As SqlGuid
        Dim DescrizioneProduttore_Letto As SqlString
        Dim DescrizioneModello_Letto As SqlString
        Dim IMEI1_Letto As SqlString
        Dim IMEI2_Letto As SqlString
        Dim PUK_Letto As SqlString
        Dim PIN_Letto As SqlString
        Dim MSISDN_Letto As SqlString
        Dim Note_Letto As SqlString

        'Campi trovati nell'XML
        Dim SwDataBIOSHardwareModificato As Boolean
        Dim SwDataUltimaLoginHardwareModificato As Boolean
        Dim SwDescrizioneModelloHardwareModificato As Boolean
        Dim SwDescrizioneProduttoreHardwareModificato As Boolean
        Dim SwDominioWorkGroupHardwareModificato As Boolean
        Dim SwIMEI1HardwareModificato As Boolean
        Dim SwIMEI2HardwareModificato As Boolean
        Dim SwLinguaSistemaOperativoHardwareModificato As Boolean
        Dim SwLoginUtenteHardwareModificato As Boolean
        Dim SwMatricolaHardwareModificato As Boolean
        Dim SwMSISDNHardwareModificato As Boolean
        Dim SwNomeNetBIOSHardwareModificato As Boolean
        Dim SwNomeSistemaOperativoHardwareModificato As Boolean
        Dim SwNomeUtenteHardwareModificato As Boolean
        Dim SwNoteHardwareModificato As Boolean
        Dim SwNumeroCoreHardwareModificato As Boolean
        Dim SwNumeroCPUHardwareModificato As Boolean
        Dim SwNumeroVCPUHardwareModificato As Boolean
        Dim SwPINHardwareModificato As Boolean
        Dim SwPUKHardwareModificato As Boolean
        Dim SwRAMHardwareModificato As Boolean
        Dim SwNumeroSerialeHardwareModificato As Boolean
        Dim SwNumeroSeriale2HardwareModificato As Boolean
        Dim SwServicePackSistemaOperativoHardwareModificato As Boolean
        Dim SwTipoCPUHardwareModificato As Boolean
        Dim SwUUIDHardwareModificato As Boolean
        Dim SwVelocitàCPUHardwareModificato As Boolean
        Dim SwVersioneBIOSHardwareModificato As Boolean
        Dim SwVersioneSistemaOperativoHardwareModificato As Boolean

        'Stringhe per l'XML
        Dim XMLTagNomeNetBIOS As String
        Dim XMLTagDataUltimaLogin As String
        Dim XMLTagLoginUtente As String
        Dim XMLTagNomeUtente As String
        Dim XMLTagDominioWorkgroup As String
        Dim XMLTagNomeSistemaOperativo As String
        Dim XMLTagVersioneSistemaOperativo As String
        Dim XMLTagServicePackSistemaOperativo As String
        Dim XMLTagLinguaSistemaOperativo As String
        Dim XMLTagRAM As String
        Dim XMLTagNumeroCPU As String
        Dim XMLTagNumeroCore As String
        Dim XMLTagNumeroVCPU As String
        Dim XMLTagTipoCPU As String
        Dim XMLTagVelocitàCPU As String
        Dim XMLTagVersioneBIOS As String
        Dim XMLTagDataBIOS As String
        Dim XMLTagMatricola As String
        Dim XMLTagSerialNumber As String
        Dim XMLTagSerialNumber2 As String
        Dim XMLTagUUID As String
        Dim XMLTagDescrizioneProduttore As String
        Dim XMLTagDescrizioneModello As String
        Dim XMLTagIMEI As String
        Dim XMLTagIMEI2 As String
        Dim XMLTagPUK As String
        Dim XMLTagPIN As String
        Dim XMLTagMSISDN As String
        Dim XMLTagNote As String

        'Inizializzazioni delle variabili
        GUIDSoftwareClient = GUID_NULLO
        GUIDOggetto = GUID_NULLO
        NoteApprovazione = ""
        Rit = 0
        SwInAggiornamento = True
        NomeServerConnettoreDB = ""
        ' DATA_DUMMY is the no-date marker for both date fields. A new row receives it in
        ' DataUltimaLogin and DataBIOS when the helper leaves the default in place.
        DataUltimaLogin_Letto = DATA_DUMMY
        LoginUtente_Letto = ""
        DominioWorkgroup_Letto = ""
        NomeSistemaOperativo_Letto = ""
        SPSistemaOperativo_Letto = ""
        LinguaSistemaOperativo_Letto = ""
        ' Numeric defaults of 0 reach RAM and the CPU columns of a new row when the tags leave
        ' them unchanged.
        RAM_Letto = 0L
        NumeroCPU_Letto = CShort(0)
        NumeroCore_Letto = CShort(0)
        NumeroVCPU_Letto = CShort(0)
        TipoCPU_Letto = ""
        VelocitàCPU_Letto = CShort(0)
        VersioneBIOS_Letto = ""
        DataBIOS_Letto = DATA_DUMMY
        Matricola_Letto = ""
        SerialNumber_Letto = ""
        SerialNumber2_Letto = ""
        ' GUID_NULLO as the UUID default lets the update tell an absent UUID from a real one when
        ' deciding whether the stored UUID may be filled.
        UUID_Letto = GUID_NULLO
        DescrizioneProduttore_Letto = ""
        DescrizioneModello_Letto = ""
        IMEI1_Letto = ""
        IMEI2_Letto = ""
        PIN_Letto = ""
        PUK_Letto = ""
        MSISDN_Letto = ""
        Note_Letto = ""
        ' Tag names searched inside the header. Changing a string here changes which element feeds
        ' the matching column in both the insert and the update.
        XMLTagNomeNetBIOS = "NomeNetBIOS"
        XMLTagDataUltimaLogin = "DataUltimaLogin"
        XMLTagLoginUtente = "LoginUtente"
        XMLTagNomeUtente = "NomeUtente"
        XMLTagDominioWorkgroup = "DominioWorkgroup"
        XMLTagNomeSistemaOperativo = "NomeSistemaOperativo"
        XMLTagVersioneSistemaOperativo = "VersioneSistemaOperativo"
        XMLTagServicePackSistemaOperativo = "ServicePackSistemaOperativo"
        XMLTagLinguaSistemaOperativo = "LinguaSistemaOperativo"
        XMLTagRAM = "RAM"
        XMLTagNumeroCPU = "NumeroCPU"
        XMLTagNumeroCore = "NumeroCore"
        XMLTagNumeroVCPU = "NumeroVCPU"
        XMLTagTipoCPU = "TipoCPU"
        XMLTagVelocitàCPU = "VelocitàCPU"
        XMLTagVersioneBIOS = "VersioneBIOS"
        XMLTagDataBIOS = "DataBIOS"
        XMLTagMatricola = "Matricola"
        XMLTagSerialNumber = "SerialNumber"
        XMLTagSerialNumber2 = "SerialNumber2"
        XMLTagUUID = "UUID"
        ' The producer and model variables are fed from tags named DescrizioneProduttoreRilevata
        ' and DescrizioneModelloRilevata, which match the Hardware column names rather than the
        ' variable names.
        XMLTagDescrizioneProduttore = "DescrizioneProduttoreRilevata"
        XMLTagDescrizioneModello = "DescrizioneModelloRilevata"
        XMLTagIMEI = "IMEI"
        XMLTagIMEI2 = "IMEI2"
        XMLTagPUK = "PUK"
        XMLTagPIN = "PIN"
        XMLTagMSISDN = "MSISDN"
        XMLTagNote = "Note"
        HardwareServerModifica = ""
        SwHardwareModificato = False
        SwErroreModificaHardware = False
        NomeNetBIOS = ""
        DominioWorkgroup = ""
        NomeSistemaOperativo = ""
        VersioneSistemaOperativo = ""
        ServicePackSistemaOperativo = ""
        LinguaSistemaOperativo = ""
        TipoCPU = ""
        SerialNumber = ""
        SerialNumberRilevato = ""
        SerialNumber2 = ""
        VersioneBIOS = ""
        Matricola = ""
        MatricolaRilevata = ""
        DescrizioneProduttoreRilevata = ""
        DescrizioneModelloRilevata = ""
        IMEI = ""
        IMEI2 = ""
        PUK = ""
        PIN = ""
        MSISDN = ""
        Note = ""
        ' Placeholder SID, replaced once the server query returns a row. If that query returns no
        ' row, the placeholder itself becomes the operator written on every row.
        SIDOperatore = New Byte(85) {}
        LoginOriginale = ""
        NomeServerDB = ""
        ' Captured before the Try so that both the per-step handlers and the outer handler can
        ' send messages through it.
        pipe = SqlContext.Pipe
        cmd = Nothing
        MyReader = Nothing
        StringaSQL = ""
        ParDesc = ""
        ' Converts the SqlInt16 before the Try, so a NULL UniquenessType raises its exception
        ' straight to the caller rather than producing a Ritorno code.
        UniqueType = CType(CShort(UniquenessType), HardwareObjectUniquenessType)
        TestoQueryUniquenessNameBuildere = ""
        SwManageHardwareObjects = False
        SwApprovazioneClientRichiesta = False
        SwCreaHardware = False

        ' Each step below traps its own expected exception. Anything else falls into the outer
        ' handler, which rolls back and returns -1, and the Finally disposes the connection on
        ' every path.
        Try
            ' Rights probe: returns 1 and an empty error text before any XML or database work, so
            ' a call with this switch has no side effects. The Finally still runs, with no
            ' connection to dispose.
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                Ritorno = 1
                Exit Sub
            End If

            'Calcola i parametri di PMP
            TempoAttuale = DateTime.Now
            ' Day part; for example, on day 15 the input becomes (15 * MOLTIPLICATORE) Mod
            ' DIVISORE1. Day, month and the later year all come from the single TempoAttuale, so
            ' they stay consistent even if the call straddles midnight, and the same instant
            ' stamps every row written.
            TempDay = ((DatePart(DateInterval.Day, TempoAttuale) * MOLTIPLICATORE) Mod DIVISORE1)
            ' Month part; for example, in March the input becomes (3 * MOLTIPLICATORE) Mod
            ' DIVISORE2.
            TempMonth = ((DatePart(DateInterval.Month, TempoAttuale) * MOLTIPLICATORE) Mod DIVISORE2)

            XMLObject = New XmlDocument()
            ' Clearing the resolver stops LoadXml from fetching any external DTD or entity
            ' referenced by the payload, so parsing uses only the text received.
            XMLObject.XmlResolver = Nothing
            ' Step 1 is the XML load. Every trapped error text carries the current step as four
            ' digits.
            Rit = 1
            Try
                ' MainXMLObject.Value throws for a SQL NULL, and LoadXml throws on malformed text.
                ' Either error is trapped here and ends the run with -1 before a connection
                ' exists.
                XMLObject.LoadXml(MainXMLObject.Value)
            Catch ex As Exception
                SwErrore = True
                ' Error text format: a failure at step 7 with message 'Invalid column name' gives
                ' '[SPLanleRixConHardwareCreaOModifica - 0007] - Invalid column name'. Right keeps
                ' the last four characters of '0000' plus the step, so step 45 yields '0045'.
                StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                ' The same text is pushed to the client at once, so it is visible even if the
                ' caller ignores StringaErrore.
                pipe.Send(StringaErrore.ToString)
            End Try
            If Not SwErrore Then
                Rit = 2
                Try
                    ' FirstChild is taken as the container, so the payload must begin with that
                    ' element. After a leading XML declaration or comment, FirstChild is that
                    ' node, which has no children, and the run ends with -255.
                    XMLRootNode = XMLObject.FirstChild
                Catch ex As Exception
                    SwErrore = True
                    StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                    pipe.Send(StringaErrore.ToString)
                End Try
                If Not SwErrore Then
                    ' Only the container's direct children are scanned. Names are uppercased
                    ' before matching, so ObjectHeader and OBJECTHEADER are treated alike. Unknown
                    ' names, text nodes and comment nodes are skipped, and a repeated element
                    ' overwrites the earlier one.
                    For Each XMLNodo In XMLRootNode.ChildNodes
                        Select Case UCase(XMLNodo.Name)
                            Case "OBJECTHEADER"
                                XMLObjectHeader = XMLNodo
                            Case "LISTACOMPONENTISOFTWARE"
                                XMLListaComponentiSoftware = XMLNodo
                            Case "LISTACOMPONENTIHARDWARE"
                                XMLListaComponentiHardware = XMLNodo
                            Case "LISTAINTERFACCE"
                                XMLListaInterfacce = XMLNodo
                            Case "LISTAAMMINISTRATORILOCALI"
                                XMLListaAmministratoriLocali = XMLNodo
                            Case "LISTAPROFILILOCALI"
                                XMLListaProfiliLocali = XMLNodo
                            Case "LISTADISCHIFISICI"
                                XMLListaDischiFisici = XMLNodo
                            Case "LISTADISCHILOGICI"
                                XMLListaDischiLogici = XMLNodo
                            Case "LISTASERVIZI"
                                XMLListaServizi = XMLNodo
                        End Select
                    Next
                    ' The header is mandatory. List elements are not: a missing one stays Nothing
                    ' and is passed to its writer as such.
                    If Not XMLObjectHeader Is Nothing Then

                        'Legge i campi dell'intestazione
                        SwNomeNetBIOSHardwareModificato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(XMLObjectHeader, XMLTagNomeNetBIOS, NomeNetBIOS_Letto)
                        SwDataUltimaLoginHardwareModificato = Funzioni_XML.RicercaDataDaXMLObjectHeader(XMLObjectHeader, XMLTagDataUltimaLogin, DataUltimaLogin_Letto)
                        SwLoginUtenteHardwareModificato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(XMLObjectHeader, XMLTagLoginUtente, LoginUtente_Letto)
                        SwNomeUtenteHardwareModificato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(XMLObjectHeader, XMLTagNomeUtente, NomeUtente_Letto)
                        SwDominioWorkGroupHardwareModificato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(XMLObjectHeader, XMLTagDominioWorkgroup, DominioWorkgroup_Letto)
                        SwNomeSistemaOperativoHardwareModificato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(XMLObjectHeader, XMLTagNomeSistemaOperativo, NomeSistemaOperativo_Letto)
                        SwVersioneSistemaOperativoHardwareModificato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(XMLObjectHeader, XMLTagVersioneSistemaOperativo, VersioneSistemaOperativo_Letto)
                        SwServicePackSistemaOperativoHardwareModificato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(XMLObjectHeader, XMLTagServicePackSistemaOperativo, SPSistemaOperativo_Letto)
                        SwLinguaSistemaOperativoHardwareModificato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(XMLObjectHeader, XMLTagLinguaSistemaOperativo, LinguaSistemaOperativo_Letto)
                        ' RAM uses the Int64 helper, while CPU count, cores, virtual CPUs and
                        ' speed use the Int16 one, so their variables hold at most 32767.
                        SwRAMHardwareModificato = Funzioni_XML.RicercaInt64DaXMLObjectHeader(XMLObjectHeader, XMLTagRAM, RAM_Letto)
                        SwNumeroCPUHardwareModificato = Funzioni_XML.RicercaInt16DaXMLObjectHeader(XMLObjectHeader, XMLTagNumeroCPU, NumeroCPU_Letto)
                        SwNumeroCoreHardwareModificato = Funzioni_XML.RicercaInt16DaXMLObjectHeader(XMLObjectHeader, XMLTagNumeroCore, NumeroCore_Letto)
                        SwNumeroVCPUHardwareModificato = Funzioni_XML.RicercaInt16DaXMLObjectHeader(XMLObjectHeader, XMLTagNumeroVCPU, NumeroVCPU_Letto)
                        SwTipoCPUHardwareModificato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(XMLObjectHeader, XMLTagTipoCPU, TipoCPU_Letto)
                        SwVelocitàCPUHardwareModificato = Funzioni_XML.RicercaInt16DaXMLObjectHeader(XMLObjectHeader, XMLTagVelocitàCPU, VelocitàCPU_Letto)
                        SwVersioneBIOSHardwareModificato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(XMLObjectHeader, XMLTagVersioneBIOS, VersioneBIOS_Letto)
                        SwDataBIOSHardwareModificato = Funzioni_XML.RicercaDataDaXMLObjectHeader(XMLObjectHeader, XMLTagDataBIOS, DataBIOS_Letto)
                        SwMatricolaHardwareModificato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(XMLObjectHeader, XMLTagMatricola, Matricola_Letto)
                        SwNumeroSerialeHardwareModificato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(XMLObjectHeader, XMLTagSerialNumber, SerialNumber_Letto)
                        SwNumeroSeriale2HardwareModificato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(XMLObjectHeader, XMLTagSerialNumber2, SerialNumber2_Letto)
                        SwUUIDHardwareModificato = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(XMLObjectHeader, XMLTagUUID, UUID_Letto)
                        SwDescrizioneProduttoreHardwareModificato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(XMLObjectHeader, XMLTagDescrizioneProduttore, DescrizioneProduttore_Letto)
                        SwDescrizioneModelloHardwareModificato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(XMLObjectHeader, XMLTagDescrizioneModello, DescrizioneModello_Letto)
                        SwIMEI1HardwareModificato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(XMLObjectHeader, XMLTagIMEI, IMEI1_Letto)
                        SwIMEI2HardwareModificato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(XMLObjectHeader, XMLTagIMEI2, IMEI2_Letto)
                        SwPUKHardwareModificato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(XMLObjectHeader, XMLTagPUK, PUK_Letto)
                        SwPINHardwareModificato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(XMLObjectHeader, XMLTagPIN, PIN_Letto)
                        SwMSISDNHardwareModificato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(XMLObjectHeader, XMLTagMSISDN, MSISDN_Letto)
                        SwNoteHardwareModificato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(XMLObjectHeader, XMLTagNote, Note_Letto)

                        'Normalizza le stringhe e le tronca se necessario
                        NomeNetBIOS_Letto = Left(NomeNetBIOS_Letto.ToString.ToUpper, 64).Trim
                        ' Widths applied here: 64 for NomeNetBIOS and LoginUtente; 100 for
                        ' NomeUtente, domain, BIOS version, producer and model; 50 for OS name and
                        ' version, CPU type, Matricola, both serials and PUK; 30 for service pack
                        ' and language; 20 for IMEI, IMEI2 and MSISDN; 10 for PIN.
                        LoginUtente_Letto = Left(LoginUtente_Letto.ToString, 64).Trim
                        NomeUtente_Letto = Left(NomeUtente_Letto.ToString, 100).Trim
                        DominioWorkgroup_Letto = Left(DominioWorkgroup_Letto.ToString, 100).Trim
                        NomeSistemaOperativo_Letto = Left(NomeSistemaOperativo_Letto.ToString, 50).Trim
                        VersioneSistemaOperativo_Letto = Left(VersioneSistemaOperativo_Letto.ToString, 50).Trim
                        SPSistemaOperativo_Letto = Left(SPSistemaOperativo_Letto.ToString, 30).Trim
                        LinguaSistemaOperativo_Letto = Left(LinguaSistemaOperativo_Letto.ToString, 30).Trim
                        TipoCPU_Letto = Left(TipoCPU_Letto.ToString, 50).Trim
                        VersioneBIOS_Letto = Left(VersioneBIOS_Letto.ToString, 100).Trim
                        Matricola_Letto = Left(Matricola_Letto.ToString, 50).Trim
                        SerialNumber_Letto = Left(SerialNumber_Letto.ToString, 50).Trim
                        SerialNumber2_Letto = Left(SerialNumber2_Letto, 50).Trim
                        DescrizioneProduttore_Letto = Left(DescrizioneProduttore_Letto.ToString, 100).Trim
                        DescrizioneModello_Letto = Left(DescrizioneModello_Letto.ToString, 100).Trim
                        IMEI1_Letto = Left(IMEI1_Letto.ToString, 20).Trim
                        IMEI2_Letto = Left(IMEI2_Letto.ToString, 20).Trim
                        PUK_Letto = Left(PUK_Letto.ToString, 50).Trim
                        PIN_Letto = Left(PIN_Letto.ToString, 10).Trim
                        MSISDN_Letto = Left(MSISDN_Letto.ToString, 20).Trim
                        ' The limit domain is cut to 100 characters like the header domain before
                        ' it feeds both the uniqueness filter and LX006. The filter is built right
                        ' after from these normalized values, so it compares truncated, trimmed
                        ' and, for NomeNetBIOS, uppercased text with the stored columns.
                        DominioWorkGroupLimite = Left(DominioWorkGroupLimite.ToString, 100).Trim  'il dominio workgroup limite è usato sempre per gli hardware

                        'Crea lo StringUniquiness
                        TestoQueryUniquenessNameBuildere = StringaUniquenessOggettoHardware(UniqueType, SIDOrganizzazioneLimite, DominioWorkGroupLimite, NomeNetBIOS_Letto.ToString, DominioWorkgroup_Letto.ToString, UUID_Letto, SerialNumber_Letto.ToString, Matricola_Letto.ToString, IMEI1_Letto.ToString, MSISDN_Letto.ToString)

                        ' Context connection: the procedure runs in the caller's own session, so
                        ' original_login() below reports the caller and every statement works
                        ' within that session.
                        cn = New SqlConnection("context connection=true")
                        cn.Open()
                        ' While this local transaction is pending, SqlClient rejects any command
                        ' on the connection whose Transaction property is not set. This is why
                        ' each command below is assigned cnTran, and why the block writers receive
                        ' it too.
                        cnTran = cn.BeginTransaction

                        'Legge il server
                        StringaSQL = "select @@servername, suser_sid(original_login()), original_login()"
                        ' A single round trip returns the server name, the SID of the original
                        ' login and the login name, in that column order.
                        cmd = New SqlCommand(StringaSQL, cn)
                        cmd.Transaction = cnTran
                        ' Step 3 covers reading the server identity.
                        Rit = 3
                        Try
                            MyReader = cmd.ExecuteReader()
                        Catch ex As Exception
                            SwErrore = True
                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                            pipe.Send(StringaErrore.ToString)
                        End Try
                        If Not SwErrore Then
                            With MyReader
                                ' With no row, NomeServerDB stays empty. That fails the
                                ' home-server gate unless the HomeServer is blank or no
                                ' organization limit is given.
                                If .HasRows Then
                                    .Read()
                                    ' Trimmed and uppercased so it compares equal to HomeServer
                                    ' and HardwareServerModifica, which are normalized the same
                                    ' way.
                                    NomeServerDB = .GetString(0).Trim.ToUpper
                                    Try
                                        ' suser_sid returns varbinary. When the value is NULL or
                                        ' not a byte array, the cast fails and the fixed fallback
                                        ' from StringToBinary is used.
                                        SIDOperatore = CType(.GetValue(1), Byte())
                                    Catch ex As Exception
                                        SIDOperatore = Funzioni_di_conversione.StringToBinary("0x010100000000000512000000")
                                    End Try
                                    Try
                                        ' GetString throws on NULL, so the login falls back to an
                                        ' empty string.
                                        LoginOriginale = .GetString(2)
                                    Catch ex As Exception
                                        LoginOriginale = ""
                                    End Try
                                End If
                                ' Closed here because the next command on this connection cannot
                                ' run while the reader is open.
                                .Close()
                            End With

                            'Controllo della stored procedure di blocco
                            Rit = 4
                            Try
                                cmd = New SqlCommand(cSPLanleRixConHardwareCheckDoppioAggiorna, cn)
                                cmd.CommandType = CommandType.StoredProcedure
                                cmd.Transaction = cnTran
                            Catch ex As Exception
                                SwErrore = True
                                StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                pipe.Send(StringaErrore.ToString)
                            End Try
                            If Not SwErrore Then
                                ' @I_P01 and @I_P02 receive TempDay and TempMonth. With
                                ' CommandType StoredProcedure, parameters are bound by name, so
                                ' these names must match the ones declared by the check procedure.
                                ParDesc = "@I_P01"
                                Par1 = cmd.Parameters.Add(ParDesc, SqlDbType.Int)
                                Par1.Value = TempDay
                                Par1.Direction = ParameterDirection.Input
                                ParDesc = "@I_P02"
                                Par2 = cmd.Parameters.Add(ParDesc, SqlDbType.Int)
                                Par2.Value = TempMonth
                                Par2.Direction = ParameterDirection.Input
                                ParDesc = "@O_P03"
                                ' @O_P03 is output only, and its value is read after
                                ' ExecuteNonQuery returns.
                                ParRit = cmd.Parameters.Add(ParDesc, SqlDbType.Int)
                                ParRit.Direction = ParameterDirection.Output
                                Rit = 5
                                Try
                                    cmd.ExecuteNonQuery()
                                Catch ex As Exception
                                    SwErrore = True
                                    StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                    pipe.Send(StringaErrore.ToString)
                                End Try
                                If Not SwErrore Then
                                    ValoreParNum = ParRit.Value
                                    ' The run goes on only when the output equals (year *
                                    ' MOLTIPLICATORE) Mod DIVISORECORRETTO for the year of
                                    ' TempoAttuale. Otherwise the Else rolls back with -3, and
                                    ' nothing has been written yet.
                                    If ValoreParNum = ((DatePart(DateInterval.Year, TempoAttuale) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then

                                        'Controlla se è in aggiornamento
                                        StringaSQL = "select InAggiornamento from Configurazione"
                                        ' Reads the update flag inside the same transaction. If
                                        ' the table has several rows, only the first is used.
                                        cmd = New SqlCommand(StringaSQL, cn)
                                        cmd.Transaction = cnTran
                                        ' Step 6 covers reading the update flag.
                                        Rit = 6
                                        Try
                                            MyReader = cmd.ExecuteReader()
                                        Catch ex As Exception
                                            SwErrore = True
                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                            pipe.Send(StringaErrore.ToString)
                                        End Try
                                        If Not SwErrore Then
                                            With MyReader
                                                If .HasRows Then
                                                    .Read()
                                                    ' GetBoolean throws on a NULL InAggiornamento, which
                                                    ' reaches the outer handler with step 6 in the
                                                    ' message.
                                                    SwInAggiornamento = .GetBoolean(0)
                                                Else
                                                    SwInAggiornamento = True
                                                End If
                                                .Close()
                                            End With
                                            ' Any True value, whether read or defaulted, ends the
                                            ' run with -4 and a rollback.
                                            If Not SwInAggiornamento Then

                                                'Legge i parametri dell'organizzazione
                                                SIDOrganizzazioneConnettore = GUID_NULLO
                                                ' Column order here fixes the read order with iMark
                                                ' below: id, HomeServer, HardwareServerModifica,
                                                ' AttivaLogHardware.
                                                StringaSQL = "select SIDOrganizzazione, HomeServer, HardwareServerModifica, AttivaLogHardware"
                                                StringaSQL += " from Organizzazioni"
                                                ' When SIDOrganizzazioneLimite is GUID_NULLO, both
                                                ' gates below pass whatever this lookup returns.
                                                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazioneLimite.ToString & "'"
                                                cmd = New SqlCommand(StringaSQL, cn)
                                                cmd.Transaction = cnTran
                                                ' Step 7 covers reading the organization.
                                                Rit = 7
                                                Try
                                                    MyReader = cmd.ExecuteReader()
                                                Catch ex As Exception
                                                    SwErrore = True
                                                    StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                    pipe.Send(StringaErrore.ToString)
                                                End Try
                                                If Not SwErrore Then
                                                    With MyReader
                                                        If .HasRows Then
                                                            .Read()
                                                            iMark = 0
                                                            ' A NULL in any of these columns makes its Get call
                                                            ' throw, which ends the run through the outer
                                                            ' handler with step 7 in the message.
                                                            SIDOrganizzazioneConnettore = .GetGuid(iMark)
                                                            iMark += 1
                                                            NomeServerConnettoreDB = UCase(.GetString(iMark).Trim)
                                                            iMark += 1
                                                            HardwareServerModifica = UCase(.GetString(iMark).Trim)
                                                            iMark += 1
                                                            AttivaLogHardware = .GetBoolean(iMark)
                                                        End If
                                                        .Close()
                                                    End With

                                                    ' Organization gate: it passes when the row exists,
                                                    ' since its id then equals the limit, or when no
                                                    ' limit is given. A non-null limit with no matching
                                                    ' row leaves GUID_NULLO here and ends with -147.
                                                    If SIDOrganizzazioneConnettore = SIDOrganizzazioneLimite _
                                                            Or SIDOrganizzazioneLimite = GUID_NULLO Then
                                                        ' Home-server gate: HomeServer 'SRV01' passes on
                                                        ' server SRV01 and fails on SRV02 with -148. A blank
                                                        ' HomeServer or a null limit always passes.
                                                        If (NomeServerConnettoreDB = NomeServerDB _
                                                                Or NomeServerConnettoreDB.Trim = "") _
                                                                Or SIDOrganizzazioneLimite = GUID_NULLO Then

                                                            'Inizializza
                                                            GUIDConnettoreLetto = GUID_NULLO
                                                            ' Reset before reading so a missing connector row
                                                            ' leaves approval off.
                                                            SwApprovazioneClientRichiesta = False

                                                            'Legge i parametri del connettore
                                                            StringaSQL = "select GUIDConnettore, ManageHardwareObjects, ApprovazioneClientRichiesta"
                                                            StringaSQL += " from AggiornamentoConnettori"
                                                            StringaSQL += " where GUIDConnettore = '" & GUIDConnettore.ToString & "'"
                                                            ' Both sides are trimmed and uppercased in SQL, so '
                                                            ' srv01 ' from the caller matches a stored 'SRV01'.
                                                            StringaSQL += "   and upper(rtrim(ltrim(NomeServerConnettore))) = upper(rtrim(ltrim(@NomeServerConnettore)))"
                                                            cmd = New SqlCommand(StringaSQL, cn)
                                                            ' The server name is bound as a parameter, while the
                                                            ' connector GUID is formatted into the text. A SQL
                                                            ' NULL NomeServerConnettore becomes the text 'Null'
                                                            ' through SqlString.ToString.
                                                            cmd.Parameters.AddWithValue("@NomeServerConnettore", NomeServerConnettore.ToString)
                                                            cmd.Transaction = cnTran
                                                            ' Step 8 covers reading the connector.
                                                            Rit = 8
                                                            Try
                                                                MyReader = cmd.ExecuteReader()
                                                            Catch ex As Exception
                                                                SwErrore = True
                                                                StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                pipe.Send(StringaErrore.ToString)
                                                            End Try
                                                            If Not SwErrore Then
                                                                With MyReader
                                                                    If .HasRows Then
                                                                        .Read()
                                                                        iMark = 0
                                                                        GUIDConnettoreLetto = .GetGuid(iMark)
                                                                        iMark += 1
                                                                        SwManageHardwareObjects = .GetBoolean(iMark)
                                                                        iMark += 1
                                                                        SwApprovazioneClientRichiesta = .GetBoolean(iMark)
                                                                    End If
                                                                    .Close()
                                                                End With

                                                                ' Equality with the caller's GUID confirms that a
                                                                ' row was found. Without one, GUID_NULLO remains and
                                                                ' the run rolls back with -143.
                                                                If GUIDConnettoreLetto = GUIDConnettore Then

                                                                    If SwManageHardwareObjects Then

                                                                        ' Without required approval, the machine goes
                                                                        ' straight to the LX006 step.
                                                                        If Not SwApprovazioneClientRichiesta Then

                                                                            SwCreaHardware = True
                                                                        ElseIf GUIDOggetto <> GUID_NULLO Then

                                                                            'Inizializza
                                                                            GUIDOggettoApprovato = GUID_NULLO
                                                                            ' Stays False unless the approved object carries an
                                                                            ' approval date.
                                                                            SwCreaHardware = False

                                                                            'Controlla se ha un oggetto approvato
                                                                            StringaSQL = "select GUIDOggetto, DataOraApprovazione, SIDHardware"
                                                                            ' Looks up the approval record of this connector and
                                                                            ' object. Column order fixes the reads below:
                                                                            ' object, approval time, SIDHardware.
                                                                            StringaSQL += " from AggiornamentoConnettoriOggettiHardwareApprovati"
                                                                            StringaSQL += " where GUIDConnettore = '" & GUIDConnettore.ToString & "'"
                                                                            StringaSQL += "   and GUIDOggetto = '" & GUIDOggetto.ToString & "'"
                                                                            cmd = New SqlCommand(StringaSQL, cn)
                                                                            cmd.Transaction = cnTran
                                                                            ' Step 9 covers reading the approval record.
                                                                            Rit = 9
                                                                            Try
                                                                                MyReader = cmd.ExecuteReader()
                                                                            Catch ex As Exception
                                                                                SwErrore = True
                                                                                StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                pipe.Send(StringaErrore.ToString)
                                                                            End Try
                                                                            If Not SwErrore Then
                                                                                With MyReader
                                                                                    If .HasRows Then
                                                                                        .Read()
                                                                                        iMark = 0
                                                                                        GUIDOggettoApprovato = .GetGuid(iMark)
                                                                                        iMark += 1
                                                                                        Try
                                                                                            ' A NULL approval time makes GetDateTime throw and
                                                                                            ' becomes DATA_DUMMY, the not-yet-approved marker.
                                                                                            DataOraApprovazione = .GetDateTime(iMark)
                                                                                        Catch ex As Exception
                                                                                            DataOraApprovazione = DATA_DUMMY
                                                                                        End Try
                                                                                        iMark += 1
                                                                                        Try
                                                                                            ' A NULL SIDHardware becomes GUID_NULLO, meaning no
                                                                                            ' machine has been linked to the object yet.
                                                                                            SIDHardwareApprovato = .GetGuid(iMark)
                                                                                        Catch ex As Exception
                                                                                            SIDHardwareApprovato = GUID_NULLO
                                                                                        End Try
                                                                                    End If
                                                                                    .Close()
                                                                                End With

                                                                                'Se lo trova lo modifica
                                                                                If GUIDOggettoApprovato = GUIDOggetto Then
                                                                                    'aggiorna
                                                                                    StringaSQL = "update AggiornamentoConnettoriOggettiHardwareApprovati"
                                                                                    ' A known object gets its last-contact time and the
                                                                                    ' identifying values just parsed refreshed, whether
                                                                                    ' or not it is already approved.
                                                                                    StringaSQL += " set DataOraUltimoContatto = " & Funzioni_di_conversione.TimeToSQLString(TempoAttuale) & ","
                                                                                    StringaSQL += "   NomeNetBIOS = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(NomeNetBIOS_Letto.ToString) & "',"
                                                                                    StringaSQL += "   DominioWorkgroup = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(DominioWorkgroup_Letto.ToString) & "',"
                                                                                    StringaSQL += "   UUID = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(UUID_Letto.ToString) & "',"
                                                                                    StringaSQL += "   SerialNumber = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(SerialNumber_Letto.ToString) & "',"
                                                                                    StringaSQL += "   Matricola = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(Matricola_Letto.ToString) & "',"
                                                                                    StringaSQL += "   IMEI = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(IMEI1_Letto.ToString) & "',"
                                                                                    StringaSQL += "   MSISDN = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(MSISDN_Letto.ToString) & "',"
                                                                                    StringaSQL += "   GUIDSoftwareClient = '" & GUIDSoftwareClient.ToString & "',"
                                                                                    StringaSQL += "   VersioneSoftwareclient = '" & VersioneSoftwareClient.ToString & "',"
                                                                                    StringaSQL += "   NoteApprovazione = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(NoteApprovazione.ToString) & "'"
                                                                                    StringaSQL += " where GUIDConnettore = '" & GUIDConnettore.ToString & "'"
                                                                                    StringaSQL += "   and GUIDOggetto = '" & GUIDOggetto.ToString & "'"
                                                                                    cmd = New SqlCommand(StringaSQL, cn)
                                                                                    cmd.Transaction = cnTran
                                                                                    ' Step 10 covers refreshing the approval record.
                                                                                    Rit = 10
                                                                                    Try
                                                                                        cmd.ExecuteNonQuery()
                                                                                    Catch ex As Exception
                                                                                        SwErrore = True
                                                                                        StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                        pipe.Send(StringaErrore.ToString)
                                                                                    End Try
                                                                                    If Not SwErrore Then
                                                                                        ' Approved objects continue to creation. Otherwise
                                                                                        ' -171 is returned and, because SwCreaHardware stays
                                                                                        ' False, the refreshed record is still committed
                                                                                        ' further down.
                                                                                        If DataOraApprovazione <> DATA_DUMMY Then
                                                                                            'Crea l'hardware
                                                                                            SwCreaHardware = True
                                                                                        Else
                                                                                            'Oggetto non ancora approvato
                                                                                            Ritorno = -171
                                                                                        End If
                                                                                    Else
                                                                                        'Invia messaggio di errore
                                                                                        Ritorno = -1
                                                                                    End If
                                                                                Else

                                                                                    'Insert
                                                                                    StringaSQL = "insert into AggiornamentoConnettoriOggettiHardwareApprovati"
                                                                                    ' An unknown object is recorded with first and last
                                                                                    ' contact both set to TempoAttuale;
                                                                                    ' DataOraApprovazione is not in the column list. The
                                                                                    ' run then returns -172, and the record is committed
                                                                                    ' by the non-creating branch further down.
                                                                                    StringaSQL += " (GUIDConnettore, GUIDOggetto, DataOraPrimaRegistrazione, DataOraUltimoContatto, NomeNetBIOS,"
                                                                                    StringaSQL += "  DominioWorkgroup, UUID, SerialNumber, Matricola, IMEI, MSISDN, GUIDSoftwareClient,"
                                                                                    StringaSQL += "  VersioneSoftwareClient, NoteApprovazione)"
                                                                                    StringaSQL += " values('" & GUIDConnettore.ToString & "',"
                                                                                    StringaSQL += " '" & GUIDOggetto.ToString & "',"
                                                                                    StringaSQL += Funzioni_di_conversione.TimeToSQLString(TempoAttuale) + ","
                                                                                    StringaSQL += Funzioni_di_conversione.TimeToSQLString(TempoAttuale) + ","
                                                                                    StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(NomeNetBIOS_Letto.ToString) + "',"
                                                                                    StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(DominioWorkgroup_Letto.ToString) + "',"
                                                                                    StringaSQL += " '" + UUID_Letto.ToString + "',"
                                                                                    StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(SerialNumber_Letto.ToString) + "',"
                                                                                    StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(Matricola_Letto.ToString) + "',"
                                                                                    StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(IMEI1_Letto.ToString) + "',"
                                                                                    StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(MSISDN_Letto.ToString) + "',"
                                                                                    StringaSQL += " '" & GUIDSoftwareClient.ToString & "',"
                                                                                    StringaSQL += " '" & VersioneSoftwareClient.ToString & "',"
                                                                                    StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(NoteApprovazione.ToString) + "')"
                                                                                    cmd = New SqlCommand(StringaSQL, cn)
                                                                                    cmd.Transaction = cnTran
                                                                                    ' Step 11 covers registering a new approval record.
                                                                                    Rit = 11
                                                                                    Try
                                                                                        cmd.ExecuteNonQuery()
                                                                                    Catch ex As Exception
                                                                                        SwErrore = True
                                                                                        StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                        pipe.Send(StringaErrore.ToString)
                                                                                    End Try
                                                                                    If Not SwErrore Then
                                                                                        'Oggetto in attesa di approvazione
                                                                                        Ritorno = -172
                                                                                    Else
                                                                                        'Invia messaggio di errore
                                                                                        Ritorno = -1
                                                                                    End If
                                                                                End If
                                                                            Else
                                                                                'Invia messaggio di errore
                                                                                Ritorno = -1
                                                                            End If
                                                                        Else
                                                                            'Non ha un oggetto associato : errore
                                                                            Ritorno = -175
                                                                        End If
                                                                    Else

                                                                        'Il connettore non gestisce gli hardware : errore
                                                                        Ritorno = -176
                                                                    End If

                                                                    ' This point is also reached after the non-creating
                                                                    ' outcomes. When the flag is False, the run skips to
                                                                    ' the commit or rollback that closes the connector
                                                                    ' branch.
                                                                    If SwCreaHardware Then
                                                                        'Controlla quanti hardware può creare
                                                                        If LimiteMacchineNuoveInCarico < CShort(0) Then
                                                                            ' A negative limit is clamped to 0 before reaching
                                                                            ' LX006; for example, -3 becomes 0.
                                                                            LimiteMacchineNuoveInCarico = CShort(0)
                                                                        End If
                                                                        ' The scalar function LX006 receives the
                                                                        ' organization limit, the take-charge switch, the
                                                                        ' clamped limit, the quoted limit domain, the
                                                                        ' numeric uniqueness type and the whole header XML.
                                                                        ' Its single Int32 result decides what follows.
                                                                        StringaSQL = "select dbo.LX006('" & SIDOrganizzazioneLimite.ToString & "',"
                                                                        ' SqlBoolean.ToSqlByte gives 1 for True and 0 for
                                                                        ' False, so the switch appears in the SQL text as a
                                                                        ' bare 1 or 0.
                                                                        StringaSQL += SwCreaMacchineNuoveInCarico.ToSqlByte.ToString + ","
                                                                        StringaSQL += LimiteMacchineNuoveInCarico.ToString + ","
                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(DominioWorkGroupLimite.ToString) + "',"
                                                                        StringaSQL += UniquenessType.ToString + ","
                                                                        ' OuterXml is the header element including its own
                                                                        ' tags. It passes through FormattaStringaPerQuerySQL
                                                                        ' and is then wrapped in quotes as a string literal.
                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(XMLObjectHeader.OuterXml) + "')"
                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                        cmd.Transaction = cnTran
                                                                        ' Step 12 covers running LX006.
                                                                        Rit = 12
                                                                        Try
                                                                            MyReader = cmd.ExecuteReader()
                                                                        Catch ex As Exception
                                                                            SwErrore = True
                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                            pipe.Send(StringaErrore.ToString)
                                                                        End Try
                                                                        If Not SwErrore Then
                                                                            With MyReader
                                                                                If .HasRows Then
                                                                                    .Read()
                                                                                    ' The function's result becomes Ritorno directly. A
                                                                                    ' NULL result makes GetInt32 throw, which ends the
                                                                                    ' run through the outer handler.
                                                                                    Ritorno = .GetInt32(0)
                                                                                End If
                                                                                .Close()
                                                                            End With

                                                                            If Not SwErrore Then

                                                                                ' Dispatch on the LX006 result: 8 creates a machine,
                                                                                ' 7 updates the stored one, and any other value
                                                                                ' rolls back and is returned unchanged. For example,
                                                                                ' a result of 5 reaches the caller as 5.
                                                                                If Ritorno <> 8 And Ritorno <> 7 Then
                                                                                    cnTran.Rollback()
                                                                                ElseIf Ritorno = 8 Then
                                                                                    'Crea un hardware
                                                                                    SIDHardwareNuovo = Guid.NewGuid

                                                                                    ' With approval required, the approval record is
                                                                                    ' pointed at the new SIDHardware first. Later calls
                                                                                    ' for the same object then find this machine by id
                                                                                    ' instead of through the uniqueness filter.
                                                                                    If SwApprovazioneClientRichiesta Then
                                                                                        'aggiorna l'oggetto approvato
                                                                                        StringaSQL = "update AggiornamentoConnettoriOggettiHardwareApprovati"
                                                                                        StringaSQL += " set SIDHardware = '" & SIDHardwareNuovo.ToString & "'"
                                                                                        StringaSQL += " where GUIDConnettore = '" & GUIDConnettore.ToString & "'"
                                                                                        StringaSQL += "   and GUIDOggetto = '" & GUIDOggetto.ToString & "'"
                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                        cmd.Transaction = cnTran
                                                                                        ' Step 13 covers linking the approval record.
                                                                                        Rit = 13
                                                                                        Try
                                                                                            cmd.ExecuteNonQuery()
                                                                                        Catch ex As Exception
                                                                                            SwErrore = True
                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                        End Try
                                                                                    End If

                                                                                    If Not SwErrore Then

                                                                                        'Inserisce l'hardware
                                                                                        StringaSQL = "insert into Hardware"
                                                                                        ' The column list and the VALUES list below are
                                                                                        ' positional: every value line must stay aligned
                                                                                        ' with its column, so a column must be added or
                                                                                        ' removed in both places together.
                                                                                        StringaSQL += " (SIDOrganizzazione, SIDHardware, SIDPostazione,"
                                                                                        StringaSQL += " SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
                                                                                        StringaSQL += " EreditaProprietarioDaPostazione, EreditaCentriCostoDaProprietario, SIDPostazioneProprietario,"
                                                                                        StringaSQL += " SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
                                                                                        StringaSQL += " SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
                                                                                        StringaSQL += " SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                                                                                        StringaSQL += " SIDFornitoreAcquisto, NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
                                                                                        StringaSQL += " DescrizioneHardware, DataUltimoAggiornamentoAutomatico,"
                                                                                        StringaSQL += " AttivaAssistenza, AttivaAggiornamentoAutomatico,"
                                                                                        StringaSQL += " NomeNetBIOS, DominioWorkgroup,"
                                                                                        StringaSQL += " DataUltimaLogin, LoginUtente, NomeUtente,"
                                                                                        StringaSQL += " NomeSistemaOperativo, VersioneSistemaOperativo,"
                                                                                        StringaSQL += " ServicePackSistemaOperativo, LinguaSistemaOperativo,"
                                                                                        StringaSQL += " RAM, TipoCPU, NumeroCPU, NumeroCore, NumeroVCPU, VelocitàCPU,"
                                                                                        StringaSQL += " Matricola, MatricolaRilevata,"
                                                                                        StringaSQL += " SerialNumber, SerialNumberRilevato, SerialNumber2,"
                                                                                        StringaSQL += " UUID, UUIDRilevato,"
                                                                                        StringaSQL += " Note,"
                                                                                        StringaSQL += " VersioneBIOS, DataBIOS, PasswordBIOS,"
                                                                                        StringaSQL += " DescrizioneProduttoreRilevata, DescrizioneModelloRilevata,"
                                                                                        StringaSQL += " SIDFlag1Hardware, NoteFlag1Hardware,"
                                                                                        StringaSQL += " SIDFlag2Hardware, NoteFlag2Hardware,"
                                                                                        StringaSQL += " SIDFlag3Hardware, NoteFlag3Hardware,"
                                                                                        StringaSQL += " IMEI, IMEI2, PUK, PIN, MSISDN,"
                                                                                        StringaSQL += " SIDOperatoreModifica, DataModifica, UltimoProgressivoModifica, SIDOperatoreCreazione, DataCreazione)"
                                                                                        ' A new machine belongs to SIDOrganizzazioneLimite,
                                                                                        ' unlike updates, which keep the organization of the
                                                                                        ' stored row.
                                                                                        StringaSQL += " values ('" & SIDOrganizzazioneLimite.ToString & "',"
                                                                                        StringaSQL += " '" & SIDHardwareNuovo.ToString & "',"
                                                                                        ' GUID_POSTAZIONE_CARICO fills both SIDPostazione
                                                                                        ' and, a few values later,
                                                                                        ' SIDPostazioneProprietario.
                                                                                        StringaSQL += " '" & GUID_POSTAZIONE_CARICO.ToString & "',"
                                                                                        ' GUID_SISTEMA fills type, producer and model here.
                                                                                        ' It also fills the references below: cost centres,
                                                                                        ' support supplier, contract, priority, coverage,
                                                                                        ' support groups, purchase supplier and the three
                                                                                        ' flags.
                                                                                        StringaSQL += " '" & GUID_SISTEMA.ToString & "',"
                                                                                        StringaSQL += " '" & GUID_SISTEMA.ToString & "',"
                                                                                        StringaSQL += " '" & GUID_SISTEMA.ToString & "',"
                                                                                        ' EreditaProprietarioDaPostazione and
                                                                                        ' EreditaCentriCostoDaProprietario are both set to
                                                                                        ' 1.
                                                                                        StringaSQL += " 1, 1,"
                                                                                        StringaSQL += " '" & GUID_POSTAZIONE_CARICO.ToString & "',"
                                                                                        StringaSQL += " '" & GUID_SISTEMA.ToString & "',"
                                                                                        StringaSQL += " '" & GUID_SISTEMA.ToString & "',"
                                                                                        StringaSQL += " '" & GUID_SISTEMA.ToString & "',"
                                                                                        StringaSQL += " '" & GUID_SISTEMA.ToString & "',"
                                                                                        StringaSQL += " '" & GUID_SISTEMA.ToString & "',"
                                                                                        StringaSQL += " '" & GUID_SISTEMA.ToString & "',"
                                                                                        StringaSQL += " '" & GUID_SISTEMA.ToString & "',"
                                                                                        StringaSQL += " '" & GUID_SISTEMA.ToString & "',"
                                                                                        StringaSQL += " '" & GUID_SISTEMA.ToString & "',"
                                                                                        StringaSQL += " '" & GUID_SISTEMA.ToString & "',"
                                                                                        StringaSQL += " '" & GUID_SISTEMA.ToString & "',"
                                                                                        ' NumeroBolla is empty, DataBolla and
                                                                                        ' DataDecorrenzaGaranzia get the fixed ODBC date
                                                                                        ' literal written in the text, and
                                                                                        ' DurataGaranziaMesi is 0.
                                                                                        StringaSQL += " '', { d '1800-01-01' }, { d '1800-01-01' }, 0,"
                                                                                        ' DescrizioneHardware is empty and
                                                                                        ' DataUltimoAggiornamentoAutomatico is set to
                                                                                        ' TempoAttuale.
                                                                                        StringaSQL += " ''," + Funzioni_di_conversione.TimeToSQLString(TempoAttuale) + ","
                                                                                        ' AttivaAssistenza and AttivaAggiornamentoAutomatico
                                                                                        ' are both set to 1.
                                                                                        StringaSQL += " 1, 1,"
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(NomeNetBIOS_Letto.ToString) + "',"
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(DominioWorkgroup_Letto.ToString) + "',"
                                                                                        ' TimeToSQLString output is concatenated without
                                                                                        ' quotes, so it must yield a complete date literal.
                                                                                        ' Here it formats the parsed last-login date.
                                                                                        StringaSQL += Funzioni_di_conversione.TimeToSQLString(DataUltimaLogin_Letto) + ","
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(LoginUtente_Letto.ToString) + "',"
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(NomeUtente_Letto.ToString) + "',"
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(NomeSistemaOperativo_Letto.ToString) + "',"
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(VersioneSistemaOperativo_Letto.ToString) + "',"
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(SPSistemaOperativo_Letto.ToString) + "',"
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(LinguaSistemaOperativo_Letto.ToString) + "',"
                                                                                        ' Numbers go in unquoted. SqlInt64.ToString gives
                                                                                        ' plain digits, so a RAM of 8192 is written as 8192.
                                                                                        StringaSQL += RAM_Letto.ToString + ","
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(TipoCPU_Letto.ToString) + "',"
                                                                                        StringaSQL += NumeroCPU_Letto.ToString + ","
                                                                                        StringaSQL += NumeroCore_Letto.ToString + ","
                                                                                        StringaSQL += NumeroVCPU_Letto.ToString + ","
                                                                                        StringaSQL += VelocitàCPU_Letto.ToString + ","
                                                                                        ' The detected Matricola fills both Matricola and
                                                                                        ' MatricolaRilevata. Later updates keep the first
                                                                                        ' and refresh the second.
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(Matricola_Letto.ToString) + "',"
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(Matricola_Letto.ToString) + "',"
                                                                                        ' The detected serial likewise fills both
                                                                                        ' SerialNumber and SerialNumberRilevato.
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(SerialNumber_Letto.ToString) + "',"
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(SerialNumber_Letto.ToString) + "',"
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(SerialNumber2_Letto.ToString) + "',"
                                                                                        ' The parsed UUID fills both UUID and UUIDRilevato,
                                                                                        ' as GUID text inside quotes.
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(UUID_Letto.ToString) + "',"
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(UUID_Letto.ToString) + "',"
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(Note_Letto.ToString) + "',"
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(VersioneBIOS_Letto.ToString) + "',"
                                                                                        ' DataBIOS from the header, followed by an empty
                                                                                        ' PasswordBIOS.
                                                                                        StringaSQL += Funzioni_di_conversione.TimeToSQLString(DataBIOS_Letto) + ", '',"
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(DescrizioneProduttore_Letto.ToString) + "',"
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(DescrizioneModello_Letto.ToString) + "',"
                                                                                        ' Three flag references set to GUID_SISTEMA, each
                                                                                        ' with empty notes.
                                                                                        StringaSQL += " '" & GUID_SISTEMA.ToString & "', '',"
                                                                                        StringaSQL += " '" & GUID_SISTEMA.ToString & "', '',"
                                                                                        StringaSQL += " '" & GUID_SISTEMA.ToString & "', '',"
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(IMEI1_Letto.ToString) + "',"
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(IMEI2_Letto.ToString) + "',"
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(PUK_Letto.ToString) + "',"
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(PIN_Letto.ToString) + "',"
                                                                                        StringaSQL += " '" + Funzioni_di_conversione.FormattaStringaPerQuerySQL(MSISDN_Letto.ToString) + "',"
                                                                                        ' BinaryToSQLString output is placed unquoted, so it
                                                                                        ' must be a complete binary literal. The same SID is
                                                                                        ' used as both modifier and creator.
                                                                                        StringaSQL += Funzioni_di_conversione.BinaryToSQLString(SIDOperatore) + ","
                                                                                        StringaSQL += Funzioni_di_conversione.TimeToSQLString(TempoAttuale) + ","
                                                                                        ' UltimoProgressivoModifica starts at 0, so the
                                                                                        ' first logged update of this machine gets sequence
                                                                                        ' 1.
                                                                                        StringaSQL += " 0,"
                                                                                        StringaSQL += Funzioni_di_conversione.BinaryToSQLString(SIDOperatore) + ","
                                                                                        StringaSQL += Funzioni_di_conversione.TimeToSQLString(TempoAttuale) + ")"
                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                        cmd.Transaction = cnTran
                                                                                        ' Step 14 covers the Hardware insert.
                                                                                        Rit = 14
                                                                                        Try
                                                                                            cmd.ExecuteNonQuery()
                                                                                        Catch ex As Exception
                                                                                            SwErrore = True
                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                        End Try
                                                                                        If Not SwErrore Then
                                                                                            ' Recomputed from the same TempoAttuale, so the
                                                                                            ' inputs equal those of the first check. The check
                                                                                            ' now runs after the insert and inside the
                                                                                            ' transaction, and a mismatch rolls the new row back
                                                                                            ' with -3.
                                                                                            TempDay = ((DatePart(DateInterval.Day, TempoAttuale) * MOLTIPLICATORE) Mod DIVISORE1)
                                                                                            TempMonth = ((DatePart(DateInterval.Month, TempoAttuale) * MOLTIPLICATORE) Mod DIVISORE2)

                                                                                            'Controllo della stored procedure di blocco
                                                                                            cmd = New SqlCommand(cSPLanleRixConHardwareCheckDoppioAggiorna, cn)
                                                                                            cmd.CommandType = CommandType.StoredProcedure
                                                                                            cmd.Transaction = cnTran
                                                                                            ParDesc = "@I_P01"
                                                                                            Par1 = cmd.Parameters.Add(ParDesc, SqlDbType.Int)
                                                                                            Par1.Value = TempDay
                                                                                            Par1.Direction = ParameterDirection.Input
                                                                                            ParDesc = "@I_P02"
                                                                                            Par2 = cmd.Parameters.Add(ParDesc, SqlDbType.Int)
                                                                                            Par2.Value = TempMonth
                                                                                            Par2.Direction = ParameterDirection.Input
                                                                                            ParDesc = "@O_P03"
                                                                                            ParRit = cmd.Parameters.Add(ParDesc, SqlDbType.Int)
                                                                                            ParRit.Direction = ParameterDirection.Output
                                                                                            ' Step 15 covers executing the second check.
                                                                                            Rit = 15
                                                                                            Try
                                                                                                cmd.ExecuteNonQuery()
                                                                                            Catch ex As Exception
                                                                                                SwErrore = True
                                                                                                StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                pipe.Send(StringaErrore.ToString)
                                                                                            End Try
                                                                                            If Not SwErrore Then
                                                                                                ValoreParNum = ParRit.Value
                                                                                                If ValoreParNum = ((DatePart(DateInterval.Year, TempoAttuale) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
                                                                                                    ' Block writers run in a fixed order: services,
                                                                                                    ' software components, hardware components,
                                                                                                    ' interfaces, local administrators, local profiles,
                                                                                                    ' physical disks, logical disks. Each joins the
                                                                                                    ' transaction with the new SIDHardware and the limit
                                                                                                    ' organization. The first False stops the chain, and
                                                                                                    ' the whole creation is rolled back with -1.
                                                                                                    If Funzioni_XML.Tran_ScriviBloccoXMLServiziInOggettoHardware(cn, cnTran, StringaErrore, SIDOperatore, TempoAttuale, SIDOrganizzazioneLimite, SIDHardwareNuovo, XMLListaServizi) Then
                                                                                                        If Funzioni_XML.Tran_ScriviBloccoXMLComponentiSoftwareInOggettoHardware(cn, cnTran, StringaErrore, SIDOperatore, TempoAttuale, SIDOrganizzazioneLimite, SIDHardwareNuovo, XMLListaComponentiSoftware) Then
                                                                                                            If Funzioni_XML.Tran_ScriviBloccoXMLComponentiHardwareInOggettoHardware(cn, cnTran, StringaErrore, SIDOperatore, TempoAttuale, SIDOrganizzazioneLimite, SIDHardwareNuovo, XMLListaComponentiHardware) Then
                                                                                                                If Funzioni_XML.Tran_ScriviBloccoXMLInterfacceInOggettoHardware(cn, cnTran, StringaErrore, SIDOperatore, TempoAttuale, SIDOrganizzazioneLimite, SIDHardwareNuovo, XMLListaInterfacce) Then
                                                                                                                    If Funzioni_XML.Tran_ScriviBloccoXMLAmministratoriLocaliInOggettoHardware(cn, cnTran, StringaErrore, SIDOperatore, TempoAttuale, SIDOrganizzazioneLimite, SIDHardwareNuovo, XMLListaAmministratoriLocali) Then
                                                                                                                        If Funzioni_XML.Tran_ScriviBloccoXMLProfiliLocaliInOggettoHardware(cn, cnTran, StringaErrore, SIDOperatore, TempoAttuale, SIDOrganizzazioneLimite, SIDHardwareNuovo, XMLListaProfiliLocali) Then
                                                                                                                            If Funzioni_XML.Tran_ScriviBloccoXMLDischiFisiciInOggettoHardware(cn, cnTran, StringaErrore, SIDOperatore, TempoAttuale, SIDOrganizzazioneLimite, SIDHardwareNuovo, XMLListaDischiFisici) Then
                                                                                                                                If Funzioni_XML.Tran_ScriviBloccoXMLDischiLogiciInOggettoHardware(cn, cnTran, StringaErrore, SIDOperatore, TempoAttuale, SIDOrganizzazioneLimite, SIDHardwareNuovo, XMLListaDischiLogici) Then

                                                                                                                                    'Crea i messaggi
                                                                                                                                    OggettoMailCreating = New OggettoMail(cn, cnTran, SIDOrganizzazioneLimite)
                                                                                                                                    ' Creation messages are prepared for the connector
                                                                                                                                    ' and the new SIDHardware. The SqlGuid parameter is
                                                                                                                                    ' converted to Guid for the call.
                                                                                                                                    If OggettoMailCreating.InviaMessaggi_OggettoHardwareCreazione(CType(GUIDConnettore, Guid), SIDHardwareNuovo) Then
                                                                                                                                        ' Full success: the machine, its blocks and any
                                                                                                                                        ' messages are committed together.
                                                                                                                                        cnTran.Commit()
                                                                                                                                        Ritorno = 1
                                                                                                                                    Else

                                                                                                                                        'Errore nella creazione del messaggio
                                                                                                                                        cnTran.Commit()
                                                                                                                                        ' The commit above keeps the machine even though
                                                                                                                                        ' messaging failed. 19 is the only signal of that
                                                                                                                                        ' failure in Ritorno.
                                                                                                                                        Ritorno = 19
                                                                                                                                    End If
                                                                                                                                Else
                                                                                                                                    ' The logical-disk writer failed, so the insert and
                                                                                                                                    ' all earlier blocks are undone.
                                                                                                                                    cnTran.Rollback()
                                                                                                                                    Ritorno = -1
                                                                                                                                End If
                                                                                                                            Else
                                                                                                                                cnTran.Rollback()
                                                                                                                                Ritorno = -1
                                                                                                                            End If
                                                                                                                        Else
                                                                                                                            cnTran.Rollback()
                                                                                                                            Ritorno = -1
                                                                                                                        End If
                                                                                                                    Else
                                                                                                                        cnTran.Rollback()
                                                                                                                        Ritorno = -1
                                                                                                                    End If
                                                                                                                Else
                                                                                                                    cnTran.Rollback()
                                                                                                                    Ritorno = -1
                                                                                                                End If
                                                                                                            Else
                                                                                                                cnTran.Rollback()
                                                                                                                Ritorno = -1
                                                                                                            End If
                                                                                                        Else
                                                                                                            cnTran.Rollback()
                                                                                                            Ritorno = -1
                                                                                                        End If
                                                                                                    Else
                                                                                                        cnTran.Rollback()
                                                                                                        Ritorno = -1
                                                                                                    End If
                                                                                                Else

                                                                                                    'Errore sull'anno : verificare il client
                                                                                                    cnTran.Rollback()
                                                                                                    ' The second check failed, so the newly inserted row
                                                                                                    ' and any approval link are rolled back.
                                                                                                    Ritorno = -3
                                                                                                End If
                                                                                            Else

                                                                                                'Genera l'errore sul blocco della stored procedure
                                                                                                cnTran.Rollback()
                                                                                                Ritorno = -1
                                                                                            End If
                                                                                        Else

                                                                                            'Genera l'errore sull'inserimento dell'hardware
                                                                                            cnTran.Rollback()
                                                                                            Ritorno = -1
                                                                                        End If
                                                                                    Else

                                                                                        'Genera l'errore sull'aggiornamento dell'oggetto approvato
                                                                                        cnTran.Rollback()
                                                                                        Ritorno = -1
                                                                                    End If
                                                                                Else

                                                                                    'Modifica l'hardware
                                                                                    SIDOrganizzazioneLetto = GUID_NULLO

                                                                                    'Legge le vecchie caratteristiche per il log
                                                                                    StringaSQL = "select SIDOrganizzazione,"
                                                                                    ' Column order fixes the reads below, from
                                                                                    ' SIDOrganizzazione through
                                                                                    ' UltimoProgressivoModifica. A NULL in a text,
                                                                                    ' number or date column makes its Get call throw,
                                                                                    ' which ends the run through the outer handler with
                                                                                    ' step 16.
                                                                                    StringaSQL += " SIDHardware,"
                                                                                    StringaSQL += " NomeNetBIOS,"
                                                                                    StringaSQL += " DominioWorkgroup,"
                                                                                    StringaSQL += " NomeSistemaOperativo,"
                                                                                    StringaSQL += " VersioneSistemaOperativo,"
                                                                                    StringaSQL += " ServicePackSistemaOperativo,"
                                                                                    StringaSQL += " LinguaSistemaOperativo,"
                                                                                    StringaSQL += " RAM,"
                                                                                    StringaSQL += " TipoCPU,"
                                                                                    StringaSQL += " NumeroCPU,"
                                                                                    StringaSQL += " NumeroCore,"
                                                                                    StringaSQL += " NumeroVCPU,"
                                                                                    StringaSQL += " VelocitàCPU,"
                                                                                    StringaSQL += " SerialNumber,"
                                                                                    StringaSQL += " SerialNumberRilevato,"
                                                                                    StringaSQL += " SerialNumber2,"
                                                                                    StringaSQL += " VersioneBIOS,"
                                                                                    StringaSQL += " DataBIOS,"
                                                                                    StringaSQL += " Matricola,"
                                                                                    StringaSQL += " MatricolaRilevata,"
                                                                                    StringaSQL += " UUID,"
                                                                                    StringaSQL += " UUIDRilevato,"
                                                                                    StringaSQL += " DescrizioneProduttoreRilevata,"
                                                                                    StringaSQL += " DescrizioneModelloRilevata,"
                                                                                    StringaSQL += " IMEI,"
                                                                                    StringaSQL += " IMEI2,"
                                                                                    StringaSQL += " PUK,"
                                                                                    StringaSQL += " PIN,"
                                                                                    StringaSQL += " MSISDN,"
                                                                                    StringaSQL += " Note,"
                                                                                    StringaSQL += " UltimoProgressivoModifica"
                                                                                    StringaSQL += " from Hardware"
                                                                                    ' A known SIDHardware from the approval record takes
                                                                                    ' precedence. Otherwise the uniqueness filter built
                                                                                    ' from the header identifies the row.
                                                                                    If SIDHardwareApprovato <> GUID_NULLO Then
                                                                                        StringaSQL += " where SIDHardware = '" & SIDHardwareApprovato.ToString & "'"
                                                                                    Else
                                                                                        ' The prebuilt filter text follows 'from Hardware'
                                                                                        ' after a single space, so it must supply its own
                                                                                        ' where clause.
                                                                                        StringaSQL += " " & TestoQueryUniquenessNameBuildere
                                                                                    End If
                                                                                    cmd = New SqlCommand(StringaSQL, cn)
                                                                                    cmd.Transaction = cnTran
                                                                                    ' Step 16 covers reading the stored row.
                                                                                    Rit = 16
                                                                                    Try
                                                                                        MyReader = cmd.ExecuteReader()
                                                                                    Catch ex As Exception
                                                                                        SwErrore = True
                                                                                        StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                        pipe.Send(StringaErrore.ToString)
                                                                                    End Try
                                                                                    If Not SwErrore Then
                                                                                        With MyReader
                                                                                            ' If the filter matches several rows, only the first
                                                                                            ' one is used.
                                                                                            If .HasRows Then
                                                                                                .Read()
                                                                                                iMark = 0
                                                                                                SIDOrganizzazioneLetto = .GetGuid(iMark)
                                                                                                iMark += 1
                                                                                                ' From here on, SIDHardwareApprovato holds the id of
                                                                                                ' the row found, which the update, the block writers
                                                                                                ' and the log rows target.
                                                                                                SIDHardwareApprovato = .GetGuid(iMark)
                                                                                                iMark += 1
                                                                                                NomeNetBIOS = .GetString(iMark).Trim
                                                                                                iMark += 1
                                                                                                DominioWorkgroup = .GetString(iMark).Trim
                                                                                                iMark += 1
                                                                                                NomeSistemaOperativo = .GetString(iMark).Trim
                                                                                                iMark += 1
                                                                                                VersioneSistemaOperativo = .GetString(iMark).Trim
                                                                                                iMark += 1
                                                                                                ServicePackSistemaOperativo = .GetString(iMark).Trim
                                                                                                iMark += 1
                                                                                                LinguaSistemaOperativo = .GetString(iMark).Trim
                                                                                                iMark += 1
                                                                                                ' Typed getters do not convert: RAM must be bigint,
                                                                                                ' the CPU fields smallint and
                                                                                                ' UltimoProgressivoModifica int, or the read throws.
                                                                                                RAM = .GetInt64(iMark)
                                                                                                iMark += 1
                                                                                                TipoCPU = .GetString(iMark).Trim
                                                                                                iMark += 1
                                                                                                NumeroCPU = .GetInt16(iMark)
                                                                                                iMark += 1
                                                                                                NumeroCore = .GetInt16(iMark)
                                                                                                iMark += 1
                                                                                                NumeroVCPU = .GetInt16(iMark)
                                                                                                iMark += 1
                                                                                                VelocitàCPU = .GetInt16(iMark)
                                                                                                iMark += 1
                                                                                                SerialNumber = .GetString(iMark).Trim
                                                                                                iMark += 1
                                                                                                SerialNumberRilevato = .GetString(iMark).Trim
                                                                                                iMark += 1
                                                                                                SerialNumber2 = .GetString(iMark).Trim
                                                                                                iMark += 1
                                                                                                VersioneBIOS = .GetString(iMark).Trim
                                                                                                iMark += 1
                                                                                                DataBIOS = .GetDateTime(iMark)
                                                                                                iMark += 1
                                                                                                Matricola = .GetString(iMark).Trim
                                                                                                iMark += 1
                                                                                                MatricolaRilevata = .GetString(iMark).Trim
                                                                                                iMark += 1
                                                                                                UUID = .GetGuid(iMark)
                                                                                                iMark += 1
                                                                                                UUIDRilevato = .GetGuid(iMark)
                                                                                                iMark += 1
                                                                                                DescrizioneProduttoreRilevata = .GetString(iMark).Trim
                                                                                                iMark += 1
                                                                                                DescrizioneModelloRilevata = .GetString(iMark).Trim
                                                                                                iMark += 1
                                                                                                IMEI = .GetString(iMark).Trim
                                                                                                iMark += 1
                                                                                                IMEI2 = .GetString(iMark).Trim
                                                                                                iMark += 1
                                                                                                PUK = .GetString(iMark).Trim
                                                                                                iMark += 1
                                                                                                PIN = .GetString(iMark).Trim
                                                                                                iMark += 1
                                                                                                MSISDN = .GetString(iMark).Trim
                                                                                                iMark += 1
                                                                                                Note = .GetString(iMark).Trim
                                                                                                iMark += 1
                                                                                                UltimoProgressivoModifica = .GetInt32(iMark)
                                                                                            End If
                                                                                            .Close()
                                                                                        End With

                                                                                        ' A stored row was found only if its organization
                                                                                        ' was read; otherwise the Else rolls back with -8.
                                                                                        If SIDOrganizzazioneLetto <> GUID_NULLO Then
                                                                                            ' Reset so that only differences found below can
                                                                                            ' mark the row as changed.
                                                                                            SwHardwareModificato = False
                                                                                            ' The SET list is built from the flags. Each
                                                                                            ' fragment ends with a comma and three fixed
                                                                                            ' assignments close the list, so the statement is
                                                                                            ' valid even when no tag is present. For example,
                                                                                            ' with only RAM found: 'set RAM = 8192,
                                                                                            ' SIDOperatoreModifica = …,
                                                                                            ' DataUltimoAggiornamentoAutomatico = …,
                                                                                            ' DataModifica = … where …'.
                                                                                            StringaSQL = "update Hardware"
                                                                                            StringaSQL += " set"

                                                                                            'Data ultima login
                                                                                            If SwDataUltimaLoginHardwareModificato Then
                                                                                                ' LoginUtente, NomeUtente and DataUltimaLogin are
                                                                                                ' written when present but never mark the row as
                                                                                                ' changed, so a new login by itself leads to no log
                                                                                                ' entry.
                                                                                                StringaSQL += "   DataUltimaLogin = " & Funzioni_di_conversione.TimeToSQLString(DataUltimaLogin_Letto) & ","
                                                                                            End If

                                                                                            'Login utente
                                                                                            If SwLoginUtenteHardwareModificato Then
                                                                                                StringaSQL += "   LoginUtente = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(LoginUtente_Letto.ToString) & "',"
                                                                                            End If

                                                                                            'Nome utente
                                                                                            If SwNomeUtenteHardwareModificato Then
                                                                                                StringaSQL += "   NomeUtente = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(NomeUtente_Letto.ToString) & "',"
                                                                                            End If

                                                                                            'Controllo sul NomeNetBios
                                                                                            If SwNomeNetBIOSHardwareModificato Then
                                                                                                ' NomeNetBIOS and DominioWorkgroup are compared
                                                                                                ' case-insensitively. Stored 'Pc01' against incoming
                                                                                                ' 'PC01' counts as no change, yet the column is
                                                                                                ' still rewritten with the incoming text.
                                                                                                StringaSQL += "  NomeNetBIOS = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(NomeNetBIOS_Letto.ToString.Trim) & "',"
                                                                                                If UCase(NomeNetBIOS.Trim) <> UCase(NomeNetBIOS_Letto.ToString.Trim) Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'Controllo sul DominioWorkgroup
                                                                                            If SwDominioWorkGroupHardwareModificato Then
                                                                                                StringaSQL += "  DominioWorkgroup = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(DominioWorkgroup_Letto.ToString.Trim) & "',"
                                                                                                If UCase(DominioWorkgroup.Trim) <> UCase(DominioWorkgroup_Letto.ToString.Trim) Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'Controllo sul nome del sistema operativo
                                                                                            If SwNomeSistemaOperativoHardwareModificato Then
                                                                                                StringaSQL += "  NomeSistemaOperativo = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(NomeSistemaOperativo_Letto.ToString.Trim) & "',"
                                                                                                ' The OS name, like most text fields below, is
                                                                                                ' compared trimmed but case-sensitively, so
                                                                                                ' 'windows' against 'Windows' marks a change. Only
                                                                                                ' NomeNetBIOS, DominioWorkgroup and the detected
                                                                                                ' serial and Matricola ignore case.
                                                                                                If NomeSistemaOperativo.Trim <> NomeSistemaOperativo_Letto.ToString.Trim Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'Controllo versione del sistema operativo
                                                                                            If SwVersioneSistemaOperativoHardwareModificato Then
                                                                                                StringaSQL += "  VersioneSistemaOperativo = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(VersioneSistemaOperativo_Letto.ToString.Trim) & "',"
                                                                                                If VersioneSistemaOperativo.Trim <> VersioneSistemaOperativo_Letto.ToString.Trim Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'Controllo sul service pack
                                                                                            If SwServicePackSistemaOperativoHardwareModificato Then
                                                                                                StringaSQL += "  ServicePackSistemaOperativo = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(SPSistemaOperativo_Letto.ToString.Trim) & "',"
                                                                                                If ServicePackSistemaOperativo.Trim <> SPSistemaOperativo_Letto.ToString.Trim Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'Controllo sulla lingua del sistema operativo
                                                                                            If SwLinguaSistemaOperativoHardwareModificato Then
                                                                                                StringaSQL += "  LinguaSistemaOperativo = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(LinguaSistemaOperativo_Letto.ToString.Trim) & "',"
                                                                                                If LinguaSistemaOperativo.Trim <> LinguaSistemaOperativo_Letto.ToString.Trim Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'Controllo sulla RAM
                                                                                            If SwRAMHardwareModificato Then
                                                                                                ' Numeric fields compare the SqlInt64 or SqlInt16
                                                                                                ' value with the stored one. For example, stored RAM
                                                                                                ' 4096 with incoming 8192 writes 8192 and marks a
                                                                                                ' change.
                                                                                                StringaSQL += "  RAM = " & RAM_Letto.ToString & ","
                                                                                                If RAM <> RAM_Letto Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'Controllo sul tipo di CPU
                                                                                            If SwTipoCPUHardwareModificato Then
                                                                                                StringaSQL += "  TipoCPU = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(TipoCPU_Letto.ToString.Trim) & "',"
                                                                                                If TipoCPU.Trim <> TipoCPU_Letto.ToString.Trim Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'Controllo sul numero di CPU
                                                                                            If SwNumeroCPUHardwareModificato Then
                                                                                                ' CPU count, cores, virtual CPUs and speed follow
                                                                                                ' the same numeric rule: written when the tag is
                                                                                                ' present, flagged only on a different value.
                                                                                                StringaSQL += "   NumeroCPU = " & NumeroCPU_Letto.ToString & ","
                                                                                                If NumeroCPU <> NumeroCPU_Letto Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'Controllo sul numero di Core
                                                                                            If SwNumeroCoreHardwareModificato Then
                                                                                                StringaSQL += "   NumeroCore = " & NumeroCore_Letto.ToString & ","
                                                                                                If NumeroCore <> NumeroCore_Letto Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'Controllo sul numero di CPU virtuali
                                                                                            If SwNumeroVCPUHardwareModificato Then
                                                                                                StringaSQL += "   NumeroVCPU = " & NumeroVCPU_Letto.ToString & ","
                                                                                                If NumeroVCPU <> NumeroVCPU_Letto Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'Controllo sulla velocità della CPU
                                                                                            If SwVelocitàCPUHardwareModificato Then
                                                                                                StringaSQL += "   VelocitàCPU = " & VelocitàCPU_Letto.ToString & ","
                                                                                                If VelocitàCPU <> VelocitàCPU_Letto Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'Controllo sul serial number rilevato
                                                                                            If SwNumeroSerialeHardwareModificato Then
                                                                                                ' SerialNumber is fill-only. With stored 'ABC' and
                                                                                                ' incoming 'XYZ', SerialNumber stays 'ABC' while
                                                                                                ' SerialNumberRilevato becomes 'XYZ', and if the
                                                                                                ' detected value was 'ABC' the change is flagged
                                                                                                ' through it. A blank stored serial is filled with
                                                                                                ' the incoming one and flagged.
                                                                                                If SerialNumber.Trim = "" And Not SerialNumber_Letto.ToString.Trim = "" Then
                                                                                                    StringaSQL += "   SerialNumber = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(SerialNumber_Letto.ToString) & "',"
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                                ' SerialNumberRilevato is rewritten whenever the tag
                                                                                                ' is present, even when the incoming value is empty.
                                                                                                StringaSQL += "   SerialNumberRilevato = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(SerialNumber_Letto.ToString) & "',"
                                                                                                If UCase(SerialNumberRilevato.Trim) <> UCase(SerialNumber_Letto.ToString.Trim) Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'Il serial number 2 viene scritto solo se mancante
                                                                                            If SwNumeroSeriale2HardwareModificato Then
                                                                                                ' SerialNumber2 has no detected twin. It is written
                                                                                                ' only to fill a blank stored value; otherwise a
                                                                                                ' different incoming value is ignored.
                                                                                                If SerialNumber2.Trim = "" And Not SerialNumber2_Letto.ToString.Trim = "" Then
                                                                                                    StringaSQL += "   SerialNumber2 = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(SerialNumber2_Letto.ToString) & "',"
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'Versione BIOS
                                                                                            If SwVersioneBIOSHardwareModificato Then
                                                                                                StringaSQL += "   VersioneBIOS = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(VersioneBIOS_Letto.ToString.Trim) & "',"
                                                                                                If VersioneBIOS.ToString.Trim <> VersioneBIOS_Letto.ToString.Trim Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'Data BIOS
                                                                                            If SwDataBIOSHardwareModificato Then
                                                                                                ' Dates are compared as SqlDateTime values and
                                                                                                ' written through TimeToSQLString.
                                                                                                StringaSQL += "   DataBIOS = " & Funzioni_di_conversione.TimeToSQLString(DataBIOS_Letto) & ","
                                                                                                If DataBIOS <> DataBIOS_Letto Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'Matricola
                                                                                            If SwMatricolaHardwareModificato Then
                                                                                                ' Matricola follows the serial rule: filled only
                                                                                                ' when blank, while MatricolaRilevata is always
                                                                                                ' refreshed and compared uppercased.
                                                                                                If Matricola.Trim = "" And Not Matricola_Letto.ToString.Trim = "" Then
                                                                                                    StringaSQL += "   Matricola = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(Matricola_Letto.ToString) & "',"
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                                StringaSQL += "   MatricolaRilevata = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(Matricola_Letto.ToString) & "',"
                                                                                                If UCase(MatricolaRilevata.Trim) <> UCase(Matricola_Letto.ToString.Trim) Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'UUID
                                                                                            If SwUUIDHardwareModificato Then
                                                                                                ' UUID follows the same rule with GUID_NULLO as
                                                                                                ' blank: the stored UUID is set only when it is
                                                                                                ' GUID_NULLO and the incoming one is not.
                                                                                                ' UUIDRilevato is always refreshed.
                                                                                                If UUID = GUID_NULLO And UUID_Letto <> GUID_NULLO Then
                                                                                                    StringaSQL += "   UUID = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(UUID_Letto.ToString) & "',"
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                                StringaSQL += "   UUIDRilevato = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(UUID_Letto.ToString) & "',"
                                                                                                If UUIDRilevato <> UUID_Letto Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'Descrizione produttore
                                                                                            If SwDescrizioneProduttoreHardwareModificato Then
                                                                                                ' Producer and model are written to the Rilevato
                                                                                                ' columns only; this procedure keeps no separate
                                                                                                ' master value for them.
                                                                                                StringaSQL += "   DescrizioneProduttoreRilevata = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(DescrizioneProduttore_Letto.ToString) & "',"
                                                                                                If DescrizioneProduttoreRilevata.Trim <> DescrizioneProduttore_Letto.ToString.Trim Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'Descrizione Modello
                                                                                            If SwDescrizioneModelloHardwareModificato Then
                                                                                                StringaSQL += "   DescrizioneModelloRilevata = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(DescrizioneModello_Letto.ToString) & "',"
                                                                                                If DescrizioneModelloRilevata.Trim <> DescrizioneModello_Letto.ToString.Trim Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'IMEI
                                                                                            If SwIMEI1HardwareModificato Then
                                                                                                ' IMEI, IMEI2, PUK, PIN and MSISDN follow the plain
                                                                                                ' rule: written when the tag is present, flagged
                                                                                                ' when the trimmed texts differ.
                                                                                                StringaSQL += "   IMEI = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(IMEI1_Letto.ToString) & "',"
                                                                                                If IMEI.Trim <> IMEI1_Letto.ToString.Trim Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'IMEI2
                                                                                            If SwIMEI2HardwareModificato Then
                                                                                                StringaSQL += "   IMEI2 = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(IMEI2_Letto.ToString) & "',"
                                                                                                If IMEI2.Trim <> IMEI2_Letto.ToString.Trim Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'PUK
                                                                                            If SwPUKHardwareModificato Then
                                                                                                StringaSQL += "   PUK = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(PUK_Letto.ToString) & "',"
                                                                                                If PUK.Trim <> PUK_Letto.ToString.Trim Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'PIN
                                                                                            If SwPINHardwareModificato Then
                                                                                                StringaSQL += "   PIN = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(PIN_Letto.ToString) & "',"
                                                                                                If PIN.Trim <> PIN_Letto.ToString.Trim Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'MSISDN
                                                                                            If SwMSISDNHardwareModificato Then
                                                                                                StringaSQL += "   MSISDN = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(MSISDN_Letto.ToString) & "',"
                                                                                                If MSISDN.Trim <> MSISDN_Letto.ToString.Trim Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'Note
                                                                                            If SwNoteHardwareModificato Then
                                                                                                ' Note_Letto skipped normalization, so it is written
                                                                                                ' untrimmed and at full length, while the change
                                                                                                ' test compares trimmed texts.
                                                                                                StringaSQL += "   Note = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(Note_Letto.ToString) & "',"
                                                                                                If Note.Trim <> Note_Letto.ToString.Trim Then
                                                                                                    SwHardwareModificato = True
                                                                                                End If
                                                                                            End If

                                                                                            'Aggiorna
                                                                                            StringaSQL += "   SIDOperatoreModifica = " & Funzioni_di_conversione.BinaryToSQLString(SIDOperatore) & ","
                                                                                            ' The three closing assignments are always present
                                                                                            ' and the last one has no comma, which is what makes
                                                                                            ' the trailing commas of the optional fragments
                                                                                            ' valid. Operator and timestamps change on every
                                                                                            ' update, even when no value differs.
                                                                                            StringaSQL += "   DataUltimoAggiornamentoAutomatico = " & Funzioni_di_conversione.TimeToSQLString(TempoAttuale) + ","
                                                                                            StringaSQL += "   DataModifica = " & Funzioni_di_conversione.TimeToSQLString(TempoAttuale)
                                                                                            ' Both keys come from the stored row, so the
                                                                                            ' statement targets exactly the row read above.
                                                                                            StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazioneLetto.ToString & "'"
                                                                                            StringaSQL += "   and SIDHardware = '" & SIDHardwareApprovato.ToString & "'"
                                                                                            cmd = New SqlCommand(StringaSQL, cn)
                                                                                            cmd.Transaction = cnTran
                                                                                            ' Step 17 covers the attribute update.
                                                                                            Rit = 17
                                                                                            Try
                                                                                                cmd.ExecuteNonQuery()
                                                                                            Catch ex As Exception
                                                                                                SwErrore = True
                                                                                                StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                pipe.Send(StringaErrore.ToString)
                                                                                            End Try
                                                                                            If Not SwErrore Then
                                                                                                'Scrittura dei componenti dell'XML
                                                                                                If Funzioni_XML.Tran_ScriviBloccoXMLServiziInOggettoHardware(cn, cnTran, StringaErrore, SIDOperatore, TempoAttuale, SIDOrganizzazioneLetto, SIDHardwareApprovato, XMLListaServizi) Then
                                                                                                    If Funzioni_XML.Tran_ScriviBloccoXMLComponentiSoftwareInOggettoHardware(cn, cnTran, StringaErrore, SIDOperatore, TempoAttuale, SIDOrganizzazioneLetto, SIDHardwareApprovato, XMLListaComponentiSoftware) Then
                                                                                                        If Funzioni_XML.Tran_ScriviBloccoXMLComponentiHardwareInOggettoHardware(cn, cnTran, StringaErrore, SIDOperatore, TempoAttuale, SIDOrganizzazioneLetto, SIDHardwareApprovato, XMLListaComponentiHardware) Then
                                                                                                            If Funzioni_XML.Tran_ScriviBloccoXMLInterfacceInOggettoHardware(cn, cnTran, StringaErrore, SIDOperatore, TempoAttuale, SIDOrganizzazioneLetto, SIDHardwareApprovato, XMLListaInterfacce) Then
                                                                                                                If Funzioni_XML.Tran_ScriviBloccoXMLAmministratoriLocaliInOggettoHardware(cn, cnTran, StringaErrore, SIDOperatore, TempoAttuale, SIDOrganizzazioneLetto, SIDHardwareApprovato, XMLListaAmministratoriLocali) Then
                                                                                                                    If Funzioni_XML.Tran_ScriviBloccoXMLProfiliLocaliInOggettoHardware(cn, cnTran, StringaErrore, SIDOperatore, TempoAttuale, SIDOrganizzazioneLetto, SIDHardwareApprovato, XMLListaProfiliLocali) Then
                                                                                                                        If Funzioni_XML.Tran_ScriviBloccoXMLDischiFisiciInOggettoHardware(cn, cnTran, StringaErrore, SIDOperatore, TempoAttuale, SIDOrganizzazioneLetto, SIDHardwareApprovato, XMLListaDischiFisici) Then
                                                                                                                            If Funzioni_XML.Tran_ScriviBloccoXMLDischiLogiciInOggettoHardware(cn, cnTran, StringaErrore, SIDOperatore, TempoAttuale, SIDOrganizzazioneLetto, SIDHardwareApprovato, XMLListaDischiLogici) Then
                                                                                                                                'Scrittura delle modifiche
                                                                                                                                'Se ha almeno un attributo modificato lo scrive sul log
                                                                                                                                If SwHardwareModificato Then

                                                                                                                                    ' Logging needs three conditions: a value changed,
                                                                                                                                    ' AttivaLogHardware is on, and this server is
                                                                                                                                    ' HardwareServerModifica, compared trimmed and
                                                                                                                                    ' uppercased.
                                                                                                                                    If AttivaLogHardware Then

                                                                                                                                        'Il log è scritto solo dal server che modifica gli hardware
                                                                                                                                        If UCase(HardwareServerModifica.Trim) = UCase(NomeServerDB.Trim) Then

                                                                                                                                            ' For example, a stored sequence of 4 becomes 5, and
                                                                                                                                            ' the header, every detail row and the final
                                                                                                                                            ' Hardware update all carry 5.
                                                                                                                                            UltimoProgressivoModifica = UltimoProgressivoModifica + 1

                                                                                                                                            ' Header row of this change, keyed by organization,
                                                                                                                                            ' SIDHardware and the new sequence, stamped with
                                                                                                                                            ' TempoAttuale and the operator SID.
                                                                                                                                            StringaSQL = " insert into HardwareLogModifiche"
                                                                                                                                            StringaSQL += " (SIDOrganizzazione, SIDHardware, ProgressivoModifica,"
                                                                                                                                            StringaSQL += " DataModifica, SIDOperatoreModifica)"
                                                                                                                                            StringaSQL += " values('" & SIDOrganizzazioneLetto.ToString & "',"
                                                                                                                                            StringaSQL += " '" & SIDHardwareApprovato.ToString & "',"
                                                                                                                                            StringaSQL += CStr(UltimoProgressivoModifica) + ","
                                                                                                                                            StringaSQL += Funzioni_di_conversione.TimeToSQLString(TempoAttuale) + ","
                                                                                                                                            StringaSQL += Funzioni_di_conversione.BinaryToSQLString(SIDOperatore) + ")"
                                                                                                                                            cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                            cmd.Transaction = cnTran
                                                                                                                                            ' Step 18 covers the log header insert.
                                                                                                                                            Rit = 18
                                                                                                                                            Try
                                                                                                                                                cmd.ExecuteNonQuery()
                                                                                                                                            Catch ex As Exception
                                                                                                                                                SwErrore = True
                                                                                                                                                StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                pipe.Send(StringaErrore.ToString)
                                                                                                                                            End Try
                                                                                                                                            If Not SwErrore Then

                                                                                                                                                ' Cleared once here; each detail insert below runs
                                                                                                                                                ' only while it is still False.
                                                                                                                                                SwErroreModificaHardware = False

                                                                                                                                                'NomeNetBIOS
                                                                                                                                                If SwNomeNetBIOSHardwareModificato And Not Trim(NomeNetBIOS) = Trim(NomeNetBIOS_Letto.ToString) Then
                                                                                                                                                    ' This detail test compares trimmed text
                                                                                                                                                    ' case-sensitively. The field code, old value and
                                                                                                                                                    ' new value go to StringaModificaHardwareTesto,
                                                                                                                                                    ' which returns the insert statement executed next.
                                                                                                                                                    StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoNomeNetBIOS, NomeNetBIOS, NomeNetBIOS_Letto.ToString)
                                                                                                                                                    cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                    cmd.Transaction = cnTran
                                                                                                                                                    Rit = 19
                                                                                                                                                    Try
                                                                                                                                                        cmd.ExecuteNonQuery()
                                                                                                                                                    Catch ex As Exception
                                                                                                                                                        SwErroreModificaHardware = True
                                                                                                                                                        StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                        pipe.Send(StringaErrore.ToString)
                                                                                                                                                    End Try
                                                                                                                                                End If

                                                                                                                                                ' Each later detail is guarded the same way, so
                                                                                                                                                ' detail inserts run in a fixed order and stop at
                                                                                                                                                ' the first failure.
                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'DominioWorkgroup
                                                                                                                                                    If SwDominioWorkGroupHardwareModificato And Not Trim(UCase(DominioWorkgroup.ToString)) = Trim(UCase(DominioWorkgroup_Letto.ToString)) Then
                                                                                                                                                        ' DominioWorkgroup is compared uppercased here,
                                                                                                                                                        ' matching the change test above.
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoDominioWorkgroup, DominioWorkgroup, DominioWorkgroup_Letto.ToString)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 20
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'NomeSistemaOperativo
                                                                                                                                                    If SwNomeSistemaOperativoHardwareModificato And Not Trim(NomeSistemaOperativo) = Trim(NomeSistemaOperativo_Letto.ToString) Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoNomeSistemaOperativo, NomeSistemaOperativo, NomeSistemaOperativo_Letto)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 21
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'VersioneSistemaOperativo
                                                                                                                                                    If SwVersioneSistemaOperativoHardwareModificato And Not Trim(VersioneSistemaOperativo) = Trim(VersioneSistemaOperativo_Letto.ToString) Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoVersioneSistemaOperativo, VersioneSistemaOperativo, VersioneSistemaOperativo_Letto)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 22
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'ServicePackSistemaOperativo
                                                                                                                                                    If SwServicePackSistemaOperativoHardwareModificato And Not Trim(ServicePackSistemaOperativo) = Trim(SPSistemaOperativo_Letto.ToString) Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoServicePackSistemaOperativo, ServicePackSistemaOperativo, SPSistemaOperativo_Letto)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 23
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'LinguaSistemaOperativo
                                                                                                                                                    If SwLinguaSistemaOperativoHardwareModificato And Not Trim(LinguaSistemaOperativo) = Trim(LinguaSistemaOperativo_Letto.ToString) Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoLinguaSistemaOperativo, LinguaSistemaOperativo, LinguaSistemaOperativo_Letto)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 24
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'RAM
                                                                                                                                                    If SwRAMHardwareModificato And RAM <> RAM_Letto Then
                                                                                                                                                        ' Numeric old and new values are turned into text
                                                                                                                                                        ' with ToString before going to the text-based log
                                                                                                                                                        ' builder.
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoRAM, RAM.ToString, RAM_Letto.ToString)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 25
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'TipoCPU
                                                                                                                                                    If SwTipoCPUHardwareModificato And Not Trim(TipoCPU) = Trim(TipoCPU_Letto.ToString) Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoTipoCPU, TipoCPU, TipoCPU_Letto)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 26
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'NumeroCPU
                                                                                                                                                    If SwNumeroCPUHardwareModificato And NumeroCPU <> NumeroCPU_Letto Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoNumeroCPU, NumeroCPU.ToString, NumeroCPU_Letto.ToString)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 27
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'NumeroCore
                                                                                                                                                    If SwNumeroCoreHardwareModificato And NumeroCore <> NumeroCore_Letto Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoNumeroCore, NumeroCore.ToString, NumeroCore_Letto.ToString)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 28
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'NumeroVCPU
                                                                                                                                                    If SwNumeroVCPUHardwareModificato And NumeroVCPU <> NumeroVCPU_Letto Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoNumeroVCPU, NumeroVCPU.ToString, NumeroVCPU_Letto.ToString)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 29
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'VelocitàCPU
                                                                                                                                                    If SwVelocitàCPUHardwareModificato And VelocitàCPU <> VelocitàCPU_Letto Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoVelocitàCPU, VelocitàCPU.ToString, VelocitàCPU_Letto.ToString)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 30
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'SerialNumberRilevato
                                                                                                                                                    If SwNumeroSerialeHardwareModificato And Not Trim(UCase(SerialNumberRilevato.ToString)) = Trim(UCase(SerialNumber_Letto.ToString)) Then
                                                                                                                                                        ' The detected serial uses the same uppercased
                                                                                                                                                        ' comparison as the change test.
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoSerialNumberRilevato, SerialNumberRilevato, SerialNumber_Letto)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 31
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'VersioneBIOS
                                                                                                                                                    If SwVersioneBIOSHardwareModificato And Not VersioneBIOS.ToString.Trim = VersioneBIOS_Letto.ToString.Trim Then
                                                                                                                                                        ' BIOS version values are logged trimmed on both
                                                                                                                                                        ' sides.
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoVersioneBIOS, VersioneBIOS.ToString.Trim, VersioneBIOS_Letto.ToString.Trim)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 32
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'DataBIOS
                                                                                                                                                    If SwDataBIOSHardwareModificato And DataBIOS <> DataBIOS_Letto Then
                                                                                                                                                        ' DataBIOS uses StringaModificaHardwareData, the
                                                                                                                                                        ' date variant of the builder, which receives both
                                                                                                                                                        ' values as dates.
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareData(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoDataBIOS, DataBIOS, DataBIOS_Letto)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 33
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'MatricolaRilevata
                                                                                                                                                    If SwMatricolaHardwareModificato And Not Trim(UCase(MatricolaRilevata.ToString)) = Trim(UCase(Matricola_Letto.ToString)) Then
                                                                                                                                                        ' Detected Matricola, compared uppercased.
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoMatricolaRilevata, MatricolaRilevata, Matricola_Letto)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 34
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'UUIDRilevato
                                                                                                                                                    If SwUUIDHardwareModificato And UUIDRilevato <> UUID_Letto Then
                                                                                                                                                        ' Detected UUID, logged as GUID text.
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoUUIDRilevato, UUIDRilevato.ToString, UUID_Letto.ToString)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 35
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'Serial Number
                                                                                                                                                    If SwNumeroSerialeHardwareModificato And Trim(UCase(SerialNumber.ToString)) = "" And Not Trim(SerialNumber_Letto.ToString) = "" Then
                                                                                                                                                        ' The master SerialNumber is logged only when it was
                                                                                                                                                        ' blank and is being filled, mirroring the fill-only
                                                                                                                                                        ' update rule.
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoSerialNumber, SerialNumber, SerialNumber_Letto)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 36
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'Matricola
                                                                                                                                                    If SwMatricolaHardwareModificato And Trim(UCase(Matricola.ToString)) = "" And Not Trim(Matricola_Letto.ToString) = "" Then
                                                                                                                                                        ' The master Matricola is logged only when it was
                                                                                                                                                        ' blank and is being filled.
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoMatricola, Matricola, Matricola_Letto)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 37
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'UUID
                                                                                                                                                    If SwUUIDHardwareModificato And UUID = GUID_NULLO And UUID_Letto <> GUID_NULLO Then
                                                                                                                                                        ' UUID is logged only when GUID_NULLO is being
                                                                                                                                                        ' replaced by a real value.
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoUUID, UUID.ToString, UUID_Letto.ToString)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 38
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'DescrizioneProduttoreRilevata
                                                                                                                                                    If SwDescrizioneProduttoreHardwareModificato And Not Trim(DescrizioneProduttoreRilevata) = Trim(DescrizioneProduttore_Letto.ToString) Then
                                                                                                                                                        ' Detected producer and model texts are compared
                                                                                                                                                        ' trimmed and case-sensitively.
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoDescrizioneProduttoreRilevata, DescrizioneProduttoreRilevata, DescrizioneProduttore_Letto)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 39
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'DescrizioneModelloRilevata
                                                                                                                                                    If SwDescrizioneModelloHardwareModificato And Not Trim(DescrizioneModelloRilevata) = Trim(DescrizioneModello_Letto.ToString) Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoDescrizioneModelloRilevata, DescrizioneModelloRilevata, DescrizioneModello_Letto)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 40
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'IMEI
                                                                                                                                                    If SwIMEI1HardwareModificato And Not Trim(IMEI) = Trim(IMEI1_Letto.ToString) Then
                                                                                                                                                        ' IMEI, PUK, PIN and MSISDN are logged when their
                                                                                                                                                        ' trimmed texts differ.
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoIMEI, IMEI, IMEI1_Letto)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 41
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'PUK
                                                                                                                                                    If SwPUKHardwareModificato And Not PUK.Trim = PUK_Letto.ToString.Trim Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoPUK, PUK, PUK_Letto)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 42
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'PIN
                                                                                                                                                    If SwPINHardwareModificato And Not PIN.Trim = PIN_Letto.ToString.Trim Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoPIN, PIN, PIN_Letto)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 43
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'MSISDN
                                                                                                                                                    If SwMSISDNHardwareModificato And Not Trim(MSISDN) = Trim(MSISDN_Letto.ToString) Then
                                                                                                                                                        ' A change limited to IMEI2, SerialNumber2 or Note
                                                                                                                                                        ' sets the change flag but adds no detail row,
                                                                                                                                                        ' leaving only the header.
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneLetto, SIDHardwareApprovato, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoMSISDN, MSISDN, MSISDN_Letto)
                                                                                                                                                        cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                        cmd.Transaction = cnTran
                                                                                                                                                        Rit = 44
                                                                                                                                                        Try
                                                                                                                                                            cmd.ExecuteNonQuery()
                                                                                                                                                        Catch ex As Exception
                                                                                                                                                            SwErroreModificaHardware = True
                                                                                                                                                            StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                ' Reached only when all detail inserts succeeded.
                                                                                                                                                If Not SwErroreModificaHardware Then
                                                                                                                                                    'Memorizza l'ultima modifica
                                                                                                                                                    StringaSQL = "update Hardware"
                                                                                                                                                    ' Saves the new sequence on the row so the next
                                                                                                                                                    ' logged update continues from it.
                                                                                                                                                    StringaSQL += " set UltimoProgressivoModifica = " & CStr(UltimoProgressivoModifica)
                                                                                                                                                    StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazioneLetto.ToString & "'"
                                                                                                                                                    StringaSQL += "   and SIDHardware = '" & SIDHardwareApprovato.ToString & "'"
                                                                                                                                                    cmd = New SqlCommand(StringaSQL, cn)
                                                                                                                                                    cmd.Transaction = cnTran
                                                                                                                                                    ' Step 45 covers saving the sequence.
                                                                                                                                                    Rit = 45
                                                                                                                                                    Try
                                                                                                                                                        cmd.ExecuteNonQuery()
                                                                                                                                                    Catch ex As Exception
                                                                                                                                                        ' A failure here uses the main flag, not the detail
                                                                                                                                                        ' flag, and leads to a rollback with -1.
                                                                                                                                                        SwErrore = True
                                                                                                                                                        StringaErrore = "[" & THIS_PROC.ToString & " - " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
                                                                                                                                                        pipe.Send(StringaErrore.ToString)
                                                                                                                                                    End Try
                                                                                                                                                    If Not SwErrore Then
                                                                                                                                                        ' Update with log committed: attribute changes,
                                                                                                                                                        ' blocks, header and details together.
                                                                                                                                                        cnTran.Commit()
                                                                                                                                                        Ritorno = 2
                                                                                                                                                    Else
                                                                                                                                                        cnTran.Rollback()
                                                                                                                                                        Ritorno = -1
                                                                                                                                                    End If
                                                                                                                                                Else
                                                                                                                                                    ' A detail insert failed, so everything from this
                                                                                                                                                    ' run is undone, including the attribute update.
                                                                                                                                                    cnTran.Rollback()
                                                                                                                                                    Ritorno = -1
                                                                                                                                                End If
                                                                                                                                            Else
                                                                                                                                                ' The log header insert failed, so the update and
                                                                                                                                                ' blocks are undone.
                                                                                                                                                cnTran.Rollback()
                                                                                                                                                Ritorno = -1
                                                                                                                                            End If
                                                                                                                                        Else

                                                                                                                                            'Errore di accodamento
                                                                                                                                            cnTran.Rollback()
                                                                                                                                            ' A change was found and logging is on, but this
                                                                                                                                            ' server is not HardwareServerModifica, so the
                                                                                                                                            ' entire update, blocks included, is rolled back
                                                                                                                                            ' with -56.
                                                                                                                                            Ritorno = -56
                                                                                                                                        End If
                                                                                                                                    Else

                                                                                                                                        'Commit : il log automatico non è attivo
                                                                                                                                        cnTran.Commit()
                                                                                                                                        ' Changes were found but logging is off for the
                                                                                                                                        ' organization, so the run commits without log rows.
                                                                                                                                        Ritorno = 2
                                                                                                                                    End If
                                                                                                                                Else

                                                                                                                                    'Commit : le modifiche ci sono ma solo nei sottoblocchi
                                                                                                                                    cnTran.Commit()
                                                                                                                                    ' No header value differed. The commit keeps the
                                                                                                                                    ' rewritten columns, the refreshed timestamps and
                                                                                                                                    ' the block contents, with no log rows.
                                                                                                                                    Ritorno = 2
                                                                                                                                End If
                                                                                                                            Else

                                                                                                                                'Genera l'errore di blocco aggiornamento componente
                                                                                                                                cnTran.Rollback()
                                                                                                                                ' The logical-disk writer failed; the preceding
                                                                                                                                ' writers and the attribute update are undone.
                                                                                                                                Ritorno = -1
                                                                                                                            End If
                                                                                                                        Else

                                                                                                                            'Genera l'errore di blocco aggiornamento componente
                                                                                                                            cnTran.Rollback()
                                                                                                                            Ritorno = -1
                                                                                                                        End If
                                                                                                                    Else

                                                                                                                        'Genera l'errore di blocco aggiornamento componente
                                                                                                                        cnTran.Rollback()
                                                                                                                        Ritorno = -1
                                                                                                                    End If
                                                                                                                Else

                                                                                                                    'Genera l'errore di blocco aggiornamento componente
                                                                                                                    cnTran.Rollback()
                                                                                                                    Ritorno = -1
                                                                                                                End If
                                                                                                            Else

                                                                                                                'Genera l'errore di blocco aggiornamento componente
                                                                                                                cnTran.Rollback()
                                                                                                                Ritorno = -1
                                                                                                            End If
                                                                                                        Else

                                                                                                            'Genera l'errore di blocco aggiornamento componente
                                                                                                            cnTran.Rollback()
                                                                                                            Ritorno = -1
                                                                                                        End If
                                                                                                    Else

                                                                                                        'Genera l'errore di blocco aggiornamento componente
                                                                                                        cnTran.Rollback()
                                                                                                        Ritorno = -1
                                                                                                    End If
                                                                                                Else

                                                                                                    'Genera l'errore di blocco aggiornamento componente
                                                                                                    cnTran.Rollback()
                                                                                                    Ritorno = -1
                                                                                                End If
                                                                                            Else

                                                                                                'Genera l'errore sull'aggiornamento dell'hardware
                                                                                                cnTran.Rollback()
                                                                                                ' The attribute update statement failed.
                                                                                                Ritorno = -1
                                                                                            End If
                                                                                        Else

                                                                                            'Non ha trovato l'hardware nel database
                                                                                            cnTran.Rollback()
                                                                                            ' No stored row matched the id or the uniqueness
                                                                                            ' filter. The rollback also discards any
                                                                                            ' approval-record refresh made earlier in this run.
                                                                                            Ritorno = -8
                                                                                        End If
                                                                                    Else

                                                                                        'Genera l'errore sulla lettura dell'hardware prima della modifica
                                                                                        cnTran.Rollback()
                                                                                        ' Reading the stored row failed.
                                                                                        Ritorno = -1
                                                                                    End If
                                                                                End If
                                                                            Else

                                                                                'Errore nella lettura della risposta della funzione
                                                                                cnTran.Rollback()
                                                                                Ritorno = -1
                                                                            End If
                                                                        Else

                                                                            'Errore nella lettura della risposta della funzione
                                                                            cnTran.Rollback()
                                                                            ' Running LX006 failed.
                                                                            Ritorno = -1
                                                                        End If
                                                                    ElseIf Not SwErrore Then
                                                                        ' Non-creating outcomes end here: -171, -172, -175
                                                                        ' and -176 commit, which keeps any approval record
                                                                        ' inserted or refreshed above.
                                                                        cnTran.Commit()
                                                                    Else
                                                                        ' A failed approval-record step set SwErrore, so its
                                                                        ' writes are undone and Ritorno stays -1.
                                                                        cnTran.Rollback()
                                                                    End If
                                                                Else

                                                                    'Connettore non trovato
                                                                    cnTran.Rollback()
                                                                    ' No connector row matches this GUID and server
                                                                    ' name.
                                                                    Ritorno = -143
                                                                End If
                                                            Else

                                                                'Errore nella lettura del connettore
                                                                cnTran.Rollback()
                                                                ' Reading the connector failed.
                                                                Ritorno = -1
                                                            End If
                                                        Else
                                                            cnTran.Rollback()
                                                            ' The home-server gate failed.
                                                            Ritorno = -148
                                                        End If
                                                    Else
                                                        cnTran.Rollback()
                                                        ' The organization gate failed.
                                                        Ritorno = -147
                                                    End If
                                                Else

                                                    'Errore nella lettura dell'organizzazione
                                                    cnTran.Rollback()
                                                    ' Reading the organization failed.
                                                    Ritorno = -1
                                                End If
                                            Else

                                                'Database in aggiornamento
                                                cnTran.Rollback()
                                                ' Configurazione reports an update in progress, or
                                                ' has no row.
                                                Ritorno = -4
                                            End If
                                        Else

                                            'Genera l'errore sulla lettura del parametro in aggiornamento
                                            cnTran.Rollback()
                                            ' Reading the update flag failed.
                                            Ritorno = -1
                                        End If
                                    Else

                                        'Errore sull'anno : verificare il client
                                        cnTran.Rollback()
                                        ' The first check returned an unexpected value; nothing
                                        ' has been written yet.
                                        Ritorno = -3
                                    End If
                                Else

                                    'Genera l'errore sul blocco della stored procedure
                                    cnTran.Rollback()
                                    ' Running the first check failed.
                                    Ritorno = -1
                                End If
                            Else

                                'Genera l'errore sul blocco della stored procedure
                                cnTran.Rollback()
                                ' Building the check command failed.
                                Ritorno = -1
                            End If
                        Else

                            'Genera l'errore sulla lettura del server
                            cnTran.Rollback()
                            ' Reading the server identity failed.
                            Ritorno = -1
                        End If
                    Else

                        'Intestazione mancante nel blocco XML
                        Ritorno = -255
                    End If
                Else

                    'Genera l'errore sulla lettura della prima riga di oggetto nell'XMLBLOCK
                    Ritorno = -1
                End If
            Else

                'Genera l'errore sul caricamento dell'XMLBLOCK
                Ritorno = -1
            End If
        Catch ex As Exception
            ' Unexpected exceptions get a different tag: '0000 - LP:' followed by the last step
            ' reached. For example, a NULL column met while reading the stored row gives
            ' '[SPLanleRixConHardwareCreaOModifica - 0000 - LP: 0016] - …'.
            StringaErrore = "[" & THIS_PROC.ToString & " - 0000 - LP: " & Right("0000" & Rit.ToString, 4) & "] - " & ex.Message
            pipe.Send(StringaErrore.ToString)
            ' A reader may still be open if a Get call threw inside a With block. It is closed
            ' before the rollback so the connection is free for it.
            If Not MyReader Is Nothing AndAlso Not MyReader.IsClosed Then MyReader.Close()
            ' Rolls back whenever the transaction was created, whatever step failed.
            If Not cnTran Is Nothing Then
                cnTran.Rollback()
            End If
            ' Every exception that reaches this handler ends with -1.
            Ritorno = -1
        Finally
            ' Disposing the context connection ends its use by this call on every path. On the
            ' early return of the rights probe, cn is still Nothing and is skipped.
            If Not cn Is Nothing Then
                cn.Dispose()
            End If
        End Try
    End Sub

End Class
