' Takes one hardware inventory report as XML and either creates a new Hardware row or updates the
' existing one, all inside a single transaction on the context connection. The XML is split into
' an ObjectHeader, whose fields fill the Hardware columns, and optional list blocks that the
' Tran_ScriviBlocco helpers write in a fixed order after the main row. Before anything is written,
' the request must pass a chain of gates in turn: a date-keyed authorization, the database-update
' flag, the organization and home server, the connector's rights, and an optional per-object
' approval. Ritorno and StringaErrore report the outcome, and NumeroCorrente names the step that
' failed.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports System.Xml
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures
#Region "Gestione oggetti Hardware"
    ''' <summary>
    ''' Ritorno reports the outcome: 1 created and the mail call succeeded, 19 created but the mail
    ''' call returned False, 2 updated, -171 or -172 waiting for approval, -175 approval required
    ''' but no GUIDOggetto, -176 connector not managing hardware, -143 connector not found, -147 or
    ''' -148 organization or home server mismatch, -4 database being updated, -3 date check failed,
    ''' -8 row not found, -56 change log due on another server, -255 no ObjectHeader, -1 any other
    ''' error. Values other than 7 and 8 from the decision function come back unchanged after a
    ''' rollback.
    ''' </summary>
    <SqlProcedure()> _
    Public Shared Sub SPDormeNixHardwareCreaOModifica(<Out()> ByRef Ritorno As SqlInt32, <Out()> ByRef StringaErrore As SqlString, ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
                                ByVal GUIDConnettore As SqlGuid, ByVal NomeServerConnettore As SqlString, ByVal GUIDSoftwareClient As SqlGuid, ByVal VersioneSoftwareClient As SqlString, _
                                ByVal GUIDOggetto As SqlGuid, <SqlFacet(MaxSize:=-1)> ByVal NoteApprovazione As SqlString, _
                                ByVal SIDOrganizzazioneLimite As SqlGuid, _
                                ByVal SwCreaMacchineNuoveInCarico As SqlBoolean, ByVal LimiteMacchineNuoveInCarico As SqlInt16, ByVal DominioWorkGroupLimite As SqlString, _
                                ByVal UniquenessType As SqlInt16, _
                                ByVal MainXMLObject As SqlXml)

        'dichiarazione variabili
        Dim ProceduraCorrente As TipoProcedura = TipoProcedura.SPDormeNixHardwareCreaOModifica

        'DB e transazioni
        Dim SQLDBCCursore As SqlCommand
        ' Opened on the context connection only after an ObjectHeader is found. The Finally block
        ' disposes it whenever it was created, so every exit after opening releases it.
        Dim SQLDbConnection As SqlConnection
        ' Every command from the first query onward is enlisted in this one transaction. Each
        ' branch below ends it with a Commit or a Rollback, and the outer handler rolls it back if
        ' an exception escapes while it is set.
        Dim SQLDbTransaction As SqlTransaction
        ' One reader variable is reused for every select. Each use is closed inside its own With
        ' block before the next command is built, because the connection cannot run another
        ' command while a reader is still open on it.
        Dim SQLDRCursore As SqlDataReader
        ' The names say years and months, but the code puts the day-derived key in SQLDBCParamAnni
        ' and the month-derived key in SQLDBCParamMesi. Both are rebuilt for the second
        ' authorization call on the insert path.
        Dim SQLDBCParamAnni As SqlParameter
        Dim SQLDBCParamMesi As SqlParameter
        ' Output parameter of the authorization procedure. Its value is converted with CInt and
        ' must equal the year-derived key, or the request ends with -3.
        Dim SQLDBCParamRitornoSP As SqlParameter
        Dim strNomeParametro As String
        ' Name of the stored procedure that is called twice as a date-keyed check: once before any
        ' data is read and again after a new Hardware row is inserted.
        Dim strSPAutorizzazione As String = "LX007"
        ' Each error text is also sent through this pipe, so the calling session receives it as a
        ' message even when it reads only the output parameters.
        Dim ncPipe As SqlPipe

        'data e ora
        Dim DataOraCorrente As DateTime
        ' Approval timestamp read from the approval row. DATA_DUMMY means not yet approved, and it
        ' is also used when the column cannot be read as a date.
        Dim DataOraApprovazione As SqlDateTime
        ' Day-derived and month-derived inputs for the authorization procedure. Both depend only
        ' on DataOraCorrente, which is read once, so the second call sends the same values as the
        ' first.
        Dim PrimoParametroDataDiOggi As Integer
        Dim SecondoParametroDataDiOggi As Integer
        Dim ParametroDiRitornoSP As Integer

        'variabili generiche
        Dim NumeroCorrente As Short = 0
        ' Set by any step whose own Try fails. Each later step is wrapped in If Not CiSonoErrori,
        ' so once it is true the remaining work is skipped and the enclosing branch rolls back.
        Dim CiSonoErrori As Boolean
        ' Separate flag for the per-field change-log inserts. One failed detail row stops the
        ' remaining detail rows and leads to a rollback with -1, without setting CiSonoErrori.
        Dim CiSonoErroriLog As Boolean
        ' Holds the text of whichever statement is being built. Each statement is assembled by
        ' string concatenation and then given to a fresh SqlCommand.
        Dim QTesto As String
        ' Despite its name, this is the column ordinal used while reading a row. It is incremented
        ' after each Get call, so the reads must follow the order of the select list exactly.
        Dim intNrRighe As Integer

        'variabili oggetto XML e sottocomponenti
        Dim XMLDoc As XmlDocument
        ' First child of the parsed document, expected to be the root element whose children are
        ' the named blocks.
        Dim XMLNodoPrincipale As XmlNode
        ' Blocks located among the root's children. Any block the XML omits stays Nothing and is
        ' passed to its writer helper as Nothing.
        Dim XMLObjectHeader As XmlNode
        Dim XMLBloccoComponentiSoftwareInstallati As XmlNode
        Dim XMLBloccoComponentiHardwareInstallati As XmlNode
        Dim XMLBloccoServiziInstallati As XmlNode
        Dim XMLBloccoProfiliLocali As XmlNode
        Dim XMLBloccoAmministratoriLocali As XmlNode
        Dim XMLBloccoDischiFisici As XmlNode
        Dim XMLBloccoDischiLogici As XmlNode
        Dim XMLBloccoInterfacce As XmlNode

        'server corrente e operatore collegato
        Dim strSQL_NomeServerCorrente As String
        ' Binary SID of the original login. It is written through BinaryToSQLString into the
        ' operator columns of Hardware and of the change-log rows.
        Dim SIDOperatoreCollegato As Byte()
        ' Filled from original_login(). It is left empty when that column cannot be read as a
        ' string.
        Dim NomeOperatoreSQLCollegato As String

        'organizzazione
        Dim GUIDOrganizzazione As Guid
        ' Home server of the organization, stored in upper case for comparison with the trimmed,
        ' upper-cased @@servername. A blank value lets any server pass.
        Dim strHomeServer As String = ""
        ' Change-log rows are written only when this name matches the current server. Otherwise a
        ' changed row with logging enabled is rolled back with -56.
        Dim strHardwareServerModifica As String = ""
        ' Taken from the organization's AttivaLogHardware column. It decides whether changed rows
        ' get HardwareLogModifiche entries.
        Dim blAttivaLogHardware As Boolean
        ' Starts True and is forced True when Configurazione has no row, so processing goes on
        ' only when the flag is actually read as False.
        Dim blInAggiornamento As Boolean = True

        'variabili per la gestione dell'approvazione
        Dim GUIDConnettoreL As Guid
        ' Filled from the approval row. It equals GUIDOggetto only when that row exists, which
        ' chooses between updating the row and inserting it.
        Dim GUIDOggettoL As Guid
        ' ManageHardwareObjects of the connector. When it is False the request ends with -176 and
        ' nothing past the connector check is written.
        Dim SwManageHardwareObjects As Boolean
        ' Filled from the ApprovazioneClientRichiesta column. When it is True, every object must
        ' be approved before it is created or updated.
        Dim SwApprovatoreAssociatoAlConnettore As Boolean
        ' The only way into the create/update part. It is set when no approval is required, or
        ' when the approval row carries a real approval date.
        Dim blPassoApprovazionePositivo As Boolean

        'gestione dell'uniqueness...
        Dim UniquenessTypeL As HardwareObjectUniquenessType
        ' Clause that identifies the existing hardware row by its natural key. It is appended
        ' verbatim after the Hardware select, so it must form a complete filtering tail by itself.
        Dim strAlternateKey As String

        'oggetto hardware
        Dim GUIDHardware As Guid
        ' Hardware id recorded in the approval row, when there is one. In the update branch it is
        ' overwritten by the SIDHardware actually read from Hardware.
        Dim GUIDHardwareEsistente As Guid
        ' Organization of the row found in the update branch. It stays GUID_NULLO when no row
        ' matches, and that case returns -8.
        Dim GUIDOrganizzazioneEsistente As Guid
        ' True when at least one compared field differs from the stored value. It decides whether
        ' the update is also written to the change log.
        Dim blVariato As Boolean = False

        'oggetto per la gestione degli invii delle email
        Dim OggettoEMail As OggettoMail

        '--------------------------------------------------------------------------
        'valori ricavati dall'oggetto XMLObjectHeader
        '--------------------------------------------------------------------------
        Dim NomeNetBIOS As SqlString = ""
        ' These defaults (DATA_DUMMY dates, GUID_NULLO UUID, empty strings, zero numbers) are what
        ' a new Hardware row receives for any header field that is absent.
        Dim DataUltimaLogin As SqlDateTime = DATA_DUMMY
        Dim LoginUtente As SqlString = ""
        Dim NomeUtente As SqlString = ""
        Dim DominioWorkgroup As SqlString = ""
        Dim NomeSistemaOperativo As SqlString = ""
        Dim VersioneSistemaOperativo As SqlString = ""
        Dim ServicePackSistemaOperativo As SqlString = ""
        Dim LinguaSistemaOperativo As SqlString = ""
        ' RAM is 64-bit, while the CPU counts and speed are 16-bit. These types must match the
        ' columns, because the typed reader calls for the stored values do not convert.
        Dim RAM As SqlInt64 = 0
        Dim NumeroCPU As SqlInt16 = 0
        Dim NumeroCore As SqlInt16 = 0
        Dim NumeroVCPU As SqlInt16 = 0
        Dim TipoCPU As SqlString = ""
        Dim VelocitàCPU As SqlInt16 = 0
        Dim VersioneBIOS As SqlString = ""
        Dim DataBIOS As SqlDateTime = DATA_DUMMY
        Dim Matricola As SqlString = ""
        Dim SerialNumber As SqlString = ""
        Dim SerialNumber2 As SqlString = ""
        ' Starts at GUID_NULLO. The update branch treats a stored GUID_NULLO UUID as empty and
        ' fills it from the first report that carries a real one.
        Dim UUID As SqlGuid = GUID_NULLO
        Dim DescrizioneProduttoreRilevata As SqlString = ""
        Dim DescrizioneModelloRilevata As SqlString = ""
        Dim IMEI As SqlString = ""
        Dim IMEI2 As SqlString = ""
        Dim PUK As SqlString = ""
        Dim PIN As SqlString = ""
        Dim MSISDN As SqlString = ""
        Dim Note As SqlString = ""

        'campi effettivamente presenti nell'oggetto XMLObjectHeader
        Dim blTrovatoNomeNetBIOS As Boolean = False
        ' One flag per header field, true only when the field was found. In the update branch a
        ' field whose flag is false is left out of the SET list, so its stored value survives.
        Dim blTrovatoDataUltimaLogin As Boolean = False
        Dim blTrovatoLoginUtente As Boolean = False
        Dim blTrovatoNomeUtente As Boolean = False
        Dim blTrovatoDominioWorkgroup As Boolean = False
        Dim blTrovatoNomeSistemaOperativo As Boolean = False
        Dim blTrovatoVersioneSistemaOperativo As Boolean = False
        Dim blTrovatoServicePackSistemaOperativo As Boolean = False
        Dim blTrovatoLinguaSistemaOperativo As Boolean = False
        Dim blTrovatoRAM As Boolean = False
        Dim blTrovatoNumeroCPU As Boolean = False
        Dim blTrovatoNumeroCore As Boolean = False
        Dim blTrovatoNumeroVCPU As Boolean = False
        Dim blTrovatoTipoCPU As Boolean = False
        Dim blTrovatoVelocitàCPU As Boolean = False
        Dim blTrovatoVersioneBIOS As Boolean = False
        Dim blTrovatoDataBIOS As Boolean = False
        Dim blTrovatoMatricola As Boolean = False
        Dim blTrovatoSerialNumber As Boolean = False
        Dim blTrovatoSerialNumber2 As Boolean = False
        Dim blTrovatoUUID As Boolean = False
        Dim blTrovatoDescrizioneProduttoreRilevata As Boolean = False
        Dim blTrovatoDescrizioneModelloRilevata As Boolean = False
        Dim blTrovatoIMEI As Boolean = False
        Dim blTrovatoIMEI2 As Boolean = False
        Dim blTrovatoPUK As Boolean = False
        Dim blTrovatoPIN As Boolean = False
        Dim blTrovatoMSISDN As Boolean = False
        Dim blTrovatoNote As Boolean = False

        'nomi dei campi nell'oggetto XMLObjectHeader
        Dim strCampoNomeNetBIOS As String = "NomeNetBIOS"
        ' These strings are the element names the lookup helpers search for inside ObjectHeader.
        ' Renaming one means that field is never found and its flag stays false.
        Dim strCampoDataUltimaLogin As String = "DataUltimaLogin"
        Dim strCampoLoginUtente As String = "LoginUtente"
        Dim strCampoNomeUtente As String = "NomeUtente"
        Dim strCampoDominioWorkgroup As String = "DominioWorkgroup"
        Dim strCampoNomeSistemaOperativo As String = "NomeSistemaOperativo"
        Dim strCampoVersioneSistemaOperativo As String = "VersioneSistemaOperativo"
        Dim strCampoServicePackSistemaOperativo As String = "ServicePackSistemaOperativo"
        Dim strCampoLinguaSistemaOperativo As String = "LinguaSistemaOperativo"
        Dim strCampoRAM As String = "RAM"
        Dim strCampoNumeroCPU As String = "NumeroCPU"
        Dim strCampoNumeroCore As String = "NumeroCore"
        Dim strCampoNumeroVCPU As String = "NumeroVCPU"
        Dim strCampoTipoCPU As String = "TipoCPU"
        Dim strCampoVelocitàCPU As String = "VelocitàCPU"
        Dim strCampoVersioneBIOS As String = "VersioneBIOS"
        Dim strCampoDataBIOS As String = "DataBIOS"
        Dim strCampoMatricola As String = "Matricola"
        Dim strCampoSerialNumber As String = "SerialNumber"
        Dim strCampoSerialNumber2 As String = "SerialNumber2"
        Dim strCampoUUID As String = "UUID"
        Dim strCampoDescrizioneProduttoreRilevata As String = "DescrizioneProduttoreRilevata"
        Dim strCampoDescrizioneModelloRilevata As String = "DescrizioneModelloRilevata"
        Dim strCampoIMEI As String = "IMEI"
        Dim strCampoIMEI2 As String = "IMEI2"
        Dim strCampoPUK As String = "PUK"
        Dim strCampoPIN As String = "PIN"
        Dim strCampoMSISDN As String = "MSISDN"
        Dim strCampoNote As String = "Note"

        '--------------------------------------------------------------------------
        'valori dell'oggetto hardware gia' presenti in tabella
        '--------------------------------------------------------------------------
        Dim strNomeNetBIOSPrec As String = ""
        ' Values currently stored in Hardware. They are read only in the update branch and
        ' compared with the incoming ones to set blVariato and to build the change-log detail
        ' rows.
        Dim strDominioWorkgroupPrec As String = ""
        Dim strNomeSistemaOperativoPrec As String = ""
        Dim strVersioneSistemaOperativoPrec As String = ""
        Dim strServicePackSistemaOperativoPrec As String = ""
        Dim strLinguaSistemaOperativoPrec As String = ""
        Dim lngRAMPrec As Long
        Dim strTipoCPUPrec As String = ""
        Dim shNumeroCPUPrec As Short
        Dim shNumeroCorePrec As Short
        Dim shNumeroVCPUPrec As Short
        Dim shVelocitàCPUPrec As Short
        Dim strSerialNumberPrec As String = ""
        ' The table keeps two values per identifier: the plain column is filled only while it is
        ' blank, while the Rilevato column is overwritten with every report. That is why both are
        ' read back here.
        Dim strSerialNumberRilevatoPrec As String = ""
        Dim strSerialNumber2Prec As String = ""
        Dim VersioneBIOSPrec As SqlString = ""
        ' Compared with the incoming DataBIOS as SqlDateTime values, so the comparison is exact to
        ' the stored time and not just the date.
        Dim DataBIOSPrec As SqlDateTime
        Dim strMatricolaPrec As String = ""
        Dim strMatricolaRilevataPrec As String = ""
        ' Stored UUID and UUIDRilevato, following the same fill-once and always-overwrite pair
        ' rule as the serial number and the Matricola.
        Dim UUIDPrec As Guid
        Dim UUIDRilevatoPrec As Guid
        Dim strDescrizioneProduttoreRilevataPrec As String = ""
        Dim strDescrizioneModelloRilevataPrec As String = ""
        Dim strIMEIPrec As String = ""
        Dim strIMEI2Prec As String = ""
        Dim strPUKPrec As String = ""
        Dim strPINPrec As String = ""
        Dim strMSISDNPrec As String = ""
        Dim strNotePrec As String = ""
        ' Last change-log sequence number of the row. A logged update increments it by one, uses
        ' it for the header row and every detail row, then writes it back to Hardware.
        Dim UltimoProgressivoModifica As Integer

        'impostazione parte comune
        SIDOperatoreCollegato = New Byte(85) {}
        NomeOperatoreSQLCollegato = ""
        strSQL_NomeServerCorrente = ""
        ' Taken from SqlContext, so messages go back to the session that invoked the procedure.
        ncPipe = SqlContext.Pipe
        SQLDBCCursore = Nothing
        SQLDRCursore = Nothing
        QTesto = ""
        strNomeParametro = ""
        ' This conversion runs before the Try, so any exception it raises reaches the caller
        ' directly instead of becoming Ritorno -1.
        UniquenessTypeL = CType(UniquenessType, HardwareObjectUniquenessType)
        strAlternateKey = ""
        SwManageHardwareObjects = False
        SwApprovatoreAssociatoAlConnettore = False
        blPassoApprovazionePositivo = False

        ' Outer handler: any exception that no step catches itself lands here. It is reported with
        ' the LP prefix and the last NumeroCorrente, and the transaction is rolled back.
        Try
            ' Returns 1 with an empty error before reading the XML or opening a connection. A call
            ' with this flag therefore changes nothing and only proves the procedure could run.
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                Ritorno = 1
                Exit Sub
            End If

            'recupero la data di oggi per il calcolo della chiave di ritorno
            DataOraCorrente = DateTime.Now
            ' The keys use only the day and the month of DataOraCorrente. For example, on the 15th
            ' of March the inputs are (15 × MOLTIPLICATORE) Mod DIVISORE1 and (3 × MOLTIPLICATORE)
            ' Mod DIVISORE2.
            PrimoParametroDataDiOggi = (DatePart(DateInterval.Day, DataOraCorrente) * MOLTIPLICATORE) Mod DIVISORE1
            SecondoParametroDataDiOggi = (DatePart(DateInterval.Month, DataOraCorrente) * MOLTIPLICATORE) Mod DIVISORE2

            'carico l'XMLObject in un oggetto della classe XML Documento
            XMLDoc = New XmlDocument
            ' With no resolver, LoadXml does not fetch external DTDs or entities referenced by the
            ' document, so parsing depends only on the text passed in.
            XMLDoc.XmlResolver = Nothing

            ' NumeroCorrente tags each step for the error text. Step 1 yields
            ' "[SPDormeNixHardwareCreaOModifica - 0001] - message", because Right("0000" & "1", 4)
            ' is "0001" and an enumeration's ToString gives the member name.
            NumeroCorrente = 1
            Try
                ' If MainXMLObject is SQL NULL, reading Value throws, and the catch reports it as
                ' step 1. Malformed XML fails the same way, and Ritorno ends as -1.
                XMLDoc.LoadXml(MainXMLObject.Value)
            Catch exCaricaXML As Exception
                CiSonoErrori = True
                StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exCaricaXML.Message
                ncPipe.Send(StringaErrore.ToString)
            End Try

            If Not CiSonoErrori Then
                NumeroCorrente = 2
                Try
                    ' FirstChild is the first node of any kind. If the text starts with an XML
                    ' declaration, that declaration has no children, so no block is found and the
                    ' request ends with -255.
                    XMLNodoPrincipale = XMLDoc.FirstChild
                Catch exNodoPrincipale As Exception
                    CiSonoErrori = True
                    StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exNodoPrincipale.Message
                    ncPipe.Send(StringaErrore.ToString)
                End Try

                If Not CiSonoErrori Then
                    'separo l'XMLObject nelle sue diverse parti
                    For Each xnChild As XmlNode In XMLNodoPrincipale.ChildNodes
                        Select Case UCase(xnChild.Name)
                            Case "OBJECTHEADER"
                                XMLObjectHeader = xnChild
                            Case "LISTACOMPONENTISOFTWARE"
                                XMLBloccoComponentiSoftwareInstallati = xnChild
                            Case "LISTACOMPONENTIHARDWARE"
                                XMLBloccoComponentiHardwareInstallati = xnChild
                            Case "LISTAINTERFACCE"
                                XMLBloccoInterfacce = xnChild
                            Case "LISTAAMMINISTRATORILOCALI"
                                XMLBloccoAmministratoriLocali = xnChild
                            Case "LISTAPROFILILOCALI"
                                XMLBloccoProfiliLocali = xnChild
                            Case "LISTADISCHIFISICI"
                                XMLBloccoDischiFisici = xnChild
                            Case "LISTADISCHILOGICI"
                                XMLBloccoDischiLogici = xnChild
                            Case "LISTASERVIZI"
                                XMLBloccoServiziInstallati = xnChild
                        End Select
                    Next

                    ' The header is required. Without it no connection is opened and Ritorno is
                    ' -255. The list blocks are optional.
                    If XMLObjectHeader IsNot Nothing Then
                        'ricavo i singoli campi dall'oggetto XMLObjectHeader
                        blTrovatoNomeNetBIOS = RicercaStringaDaXMLObjectHeader(XMLObjectHeader, strCampoNomeNetBIOS, NomeNetBIOS)
                        ' Dates go through their own helper. A missing date keeps DATA_DUMMY, and
                        ' that value is what a new row receives.
                        blTrovatoDataUltimaLogin = RicercaDataDaXMLObjectHeader(XMLObjectHeader, strCampoDataUltimaLogin, DataUltimaLogin)
                        blTrovatoLoginUtente = RicercaStringaDaXMLObjectHeader(XMLObjectHeader, strCampoLoginUtente, LoginUtente)
                        blTrovatoNomeUtente = RicercaStringaDaXMLObjectHeader(XMLObjectHeader, strCampoNomeUtente, NomeUtente)
                        blTrovatoDominioWorkgroup = RicercaStringaDaXMLObjectHeader(XMLObjectHeader, strCampoDominioWorkgroup, DominioWorkgroup)
                        blTrovatoNomeSistemaOperativo = RicercaStringaDaXMLObjectHeader(XMLObjectHeader, strCampoNomeSistemaOperativo, NomeSistemaOperativo)
                        blTrovatoVersioneSistemaOperativo = RicercaStringaDaXMLObjectHeader(XMLObjectHeader, strCampoVersioneSistemaOperativo, VersioneSistemaOperativo)
                        blTrovatoServicePackSistemaOperativo = RicercaStringaDaXMLObjectHeader(XMLObjectHeader, strCampoServicePackSistemaOperativo, ServicePackSistemaOperativo)
                        blTrovatoLinguaSistemaOperativo = RicercaStringaDaXMLObjectHeader(XMLObjectHeader, strCampoLinguaSistemaOperativo, LinguaSistemaOperativo)
                        ' Numeric fields use helpers sized to their variables: 64-bit for RAM,
                        ' 16-bit for the CPU counts and speed.
                        blTrovatoRAM = RicercaInt64DaXMLObjectHeader(XMLObjectHeader, strCampoRAM, RAM)
                        blTrovatoNumeroCPU = RicercaInt16DaXMLObjectHeader(XMLObjectHeader, strCampoNumeroCPU, NumeroCPU)
                        blTrovatoNumeroCore = RicercaInt16DaXMLObjectHeader(XMLObjectHeader, strCampoNumeroCore, NumeroCore)
                        blTrovatoNumeroVCPU = RicercaInt16DaXMLObjectHeader(XMLObjectHeader, strCampoNumeroVCPU, NumeroVCPU)
                        blTrovatoTipoCPU = RicercaStringaDaXMLObjectHeader(XMLObjectHeader, strCampoTipoCPU, TipoCPU)
                        blTrovatoVelocitàCPU = RicercaInt16DaXMLObjectHeader(XMLObjectHeader, strCampoVelocitàCPU, VelocitàCPU)
                        blTrovatoVersioneBIOS = RicercaStringaDaXMLObjectHeader(XMLObjectHeader, strCampoVersioneBIOS, VersioneBIOS)
                        blTrovatoDataBIOS = RicercaDataDaXMLObjectHeader(XMLObjectHeader, strCampoDataBIOS, DataBIOS)
                        blTrovatoMatricola = RicercaStringaDaXMLObjectHeader(XMLObjectHeader, strCampoMatricola, Matricola)
                        blTrovatoSerialNumber = RicercaStringaDaXMLObjectHeader(XMLObjectHeader, strCampoSerialNumber, SerialNumber)
                        blTrovatoSerialNumber2 = RicercaStringaDaXMLObjectHeader(XMLObjectHeader, strCampoSerialNumber2, SerialNumber2)
                        ' The UUID is read as a GUID. A missing element leaves GUID_NULLO, which
                        ' the update branch treats as no UUID.
                        blTrovatoUUID = RicercaGUIDDaXMLObjectHeader(XMLObjectHeader, strCampoUUID, UUID)
                        blTrovatoDescrizioneProduttoreRilevata = RicercaStringaDaXMLObjectHeader(XMLObjectHeader, strCampoDescrizioneProduttoreRilevata, DescrizioneProduttoreRilevata)
                        blTrovatoDescrizioneModelloRilevata = RicercaStringaDaXMLObjectHeader(XMLObjectHeader, strCampoDescrizioneModelloRilevata, DescrizioneModelloRilevata)
                        blTrovatoIMEI = RicercaStringaDaXMLObjectHeader(XMLObjectHeader, strCampoIMEI, IMEI)
                        blTrovatoIMEI2 = RicercaStringaDaXMLObjectHeader(XMLObjectHeader, strCampoIMEI2, IMEI2)
                        blTrovatoPUK = RicercaStringaDaXMLObjectHeader(XMLObjectHeader, strCampoPUK, PUK)
                        blTrovatoPIN = RicercaStringaDaXMLObjectHeader(XMLObjectHeader, strCampoPIN, PIN)
                        blTrovatoMSISDN = RicercaStringaDaXMLObjectHeader(XMLObjectHeader, strCampoMSISDN, MSISDN)
                        blTrovatoNote = RicercaStringaDaXMLObjectHeader(XMLObjectHeader, strCampoNote, Note)

                        'limito la lunghezza degli oggetti stringa
                        NomeNetBIOS = Left(NomeNetBIOS.ToString().ToUpper(), 64).Trim()
                        ' Each Left length matches the width that the SQL statements assume for
                        ' that column. Longer input is silently shortened rather than rejected.
                        LoginUtente = Left(LoginUtente.ToString(), 64).Trim()
                        NomeUtente = Left(NomeUtente.ToString(), 100).Trim()
                        DominioWorkgroup = Left(DominioWorkgroup.ToString(), 100).Trim()
                        NomeSistemaOperativo = Left(NomeSistemaOperativo.ToString(), 50).Trim()
                        VersioneSistemaOperativo = Left(VersioneSistemaOperativo.ToString(), 50).Trim()
                        ServicePackSistemaOperativo = Left(ServicePackSistemaOperativo.ToString(), 30).Trim()
                        LinguaSistemaOperativo = Left(LinguaSistemaOperativo.ToString(), 30).Trim()
                        TipoCPU = Left(TipoCPU.ToString(), 50).Trim()
                        VersioneBIOS = Left(VersioneBIOS.ToString(), 100).Trim()
                        Matricola = Left(Matricola.ToString(), 50).Trim()
                        SerialNumber = Left(SerialNumber.ToString(), 50).Trim()
                        ' SerialNumber2 is passed to Left without ToString. It relies on the
                        ' implicit conversion of SqlString to String.
                        SerialNumber2 = Left(SerialNumber2, 50).Trim()
                        DescrizioneProduttoreRilevata = Left(DescrizioneProduttoreRilevata.ToString(), 100).Trim()
                        DescrizioneModelloRilevata = Left(DescrizioneModelloRilevata.ToString(), 100).Trim()
                        ' IMEI and IMEI2 are cut to 20 characters, and MSISDN likewise, before
                        ' they reach the uniqueness key and the stored row.
                        IMEI = Left(IMEI.ToString(), 20).Trim()
                        IMEI2 = Left(IMEI2.ToString(), 20).Trim()
                        PUK = Left(PUK.ToString(), 50).Trim()
                        ' PIN is cut to 10 characters and PUK to 50. Like the other fields, they
                        ' are trimmed after the cut.
                        PIN = Left(PIN.ToString(), 10).Trim()
                        MSISDN = Left(MSISDN.ToString(), 20).Trim()

                        ' Only the local copy of this ByVal parameter changes. The shortened value
                        ' feeds both the uniqueness key and the decision function.
                        DominioWorkGroupLimite = Left(DominioWorkGroupLimite.ToString(), 100).Trim()

                        ' Built before any database access, from the already shortened values. It
                        ' is used only when the approval row gives no hardware id to look up.
                        strAlternateKey = StringaUniquenessOggettoHardware(UniquenessTypeL, SIDOrganizzazioneLimite, DominioWorkGroupLimite, NomeNetBIOS.ToString(), DominioWorkgroup.ToString(), UUID, SerialNumber.ToString(), Matricola.ToString(), IMEI.ToString(), MSISDN.ToString())

                        ' "context connection=true" reuses the connection of the calling session,
                        ' so the work runs in that session.
                        SQLDbConnection = New SqlConnection("context connection=true")
                        SQLDbConnection.Open()
                        ' Transaction opened before the first query, so the server name,
                        ' authorization and configuration reads all see the same transactional
                        ' state.
                        SQLDbTransaction = SQLDbConnection.BeginTransaction()

                        'recupero il nome del server corrente e l'SID dell'operatore che sta registrando\modificando l'oggetto
                        QTesto = "select @@servername, suser_sid(original_login()), original_login()"

                        ' Reads the server name, the SID of the original login and that login's
                        ' name in one round trip, as columns 0, 1 and 2.
                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                        SQLDBCCursore.Transaction = SQLDbTransaction
                        NumeroCorrente = 3
                        Try
                            ' Step 3. A failure here skips everything else and ends in a rollback
                            ' with -1.
                            SQLDRCursore = SQLDBCCursore.ExecuteReader()
                        Catch exLeggeNomeServer As Exception
                            CiSonoErrori = True
                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exLeggeNomeServer.Message
                            ncPipe.Send(StringaErrore.ToString)
                        End Try

                        If Not CiSonoErrori Then
                            With SQLDRCursore
                                ' If no row comes back, the server name stays empty and the SID
                                ' keeps the array allocated at the start.
                                If .HasRows Then
                                    .Read()
                                    'recupero il nome sqlserver corrente
                                    strSQL_NomeServerCorrente = .GetString(0).Trim().ToUpper()

                                    'recupero il SID dell'operatore collegato
                                    Try
                                        ' suser_sid returns varbinary, so the value arrives as a
                                        ' Byte array. If it is NULL the cast fails, and the fixed
                                        ' value below is used.
                                        SIDOperatoreCollegato = CType(.GetValue(1), Byte())
                                    Catch exSIDOperatoreCollegato As Exception
                                        ' Fallback SID, converted by StringToBinary from its text
                                        ' form so that the operator columns are always filled.
                                        SIDOperatoreCollegato = StringToBinary("0x010100000000000512000000")
                                    End Try

                                    'recupero il nome dell'operatore collegato
                                    Try
                                        ' GetString throws on NULL. In that case the name is left
                                        ' empty.
                                        NomeOperatoreSQLCollegato = .GetString(2)
                                    Catch exNomeOperatoreSQLCollegato As Exception
                                        NomeOperatoreSQLCollegato = ""
                                    End Try
                                End If
                                ' Closed before the next command is built, because the connection
                                ' cannot run another command while this reader is open.
                                .Close()
                            End With

                            NumeroCorrente = 4
                            Try
                                ' Step 4 only builds the command. Execution is step 5.
                                SQLDBCCursore = New SqlCommand(strSPAutorizzazione, SQLDbConnection)
                                SQLDBCCursore.CommandType = CommandType.StoredProcedure
                                SQLDBCCursore.Transaction = SQLDbTransaction
                            Catch exCreaComandoAutorizzazione As Exception
                                CiSonoErrori = True
                                StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exCreaComandoAutorizzazione.Message
                                ncPipe.Send(StringaErrore.ToString)
                            End Try

                            If Not CiSonoErrori Then
                                strNomeParametro = "@I_P01"
                                ' The names @I_P01, @I_P02 and @O_P03 must match those declared by
                                ' the called procedure, since parameters are bound by name.
                                SQLDBCParamAnni = SQLDBCCursore.Parameters.Add(strNomeParametro, SqlDbType.Int)
                                SQLDBCParamAnni.Value = PrimoParametroDataDiOggi
                                SQLDBCParamAnni.Direction = ParameterDirection.Input
                                strNomeParametro = "@I_P02"
                                SQLDBCParamMesi = SQLDBCCursore.Parameters.Add(strNomeParametro, SqlDbType.Int)
                                SQLDBCParamMesi.Value = SecondoParametroDataDiOggi
                                SQLDBCParamMesi.Direction = ParameterDirection.Input
                                strNomeParametro = "@O_P03"
                                SQLDBCParamRitornoSP = SQLDBCCursore.Parameters.Add(strNomeParametro, SqlDbType.Int)
                                SQLDBCParamRitornoSP.Direction = ParameterDirection.Output
                                NumeroCorrente = 5

                                Try
                                    ' Step 5 runs the authorization procedure. An exception ends
                                    ' the request with -1, while a wrong output value gives -3.
                                    SQLDBCCursore.ExecuteNonQuery()
                                Catch exLeggeAutorizzazione As Exception
                                    CiSonoErrori = True
                                    StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exLeggeAutorizzazione.Message
                                    ncPipe.Send(StringaErrore.ToString)
                                End Try

                                If Not CiSonoErrori Then
                                    ' CInt of the output value. If the procedure leaves it NULL,
                                    ' the conversion throws and the outer handler reports -1 with
                                    ' the LP prefix.
                                    ParametroDiRitornoSP = CInt(SQLDBCParamRitornoSP.Value)
                                    ' The output must equal (year × MOLTIPLICATORE) Mod
                                    ' DIVISORECORRETTO for the year of DataOraCorrente. Any other
                                    ' value rolls back with -3.
                                    If ParametroDiRitornoSP = (DatePart(DateInterval.Year, DataOraCorrente) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then
                                        'recupero il flag che indica lo stato dell'aggiornamento del DB
                                        QTesto = "select InAggiornamento from Configurazione"

                                        ' Configurazione is read within the same transaction, and
                                        ' only its first row is used.
                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                        NumeroCorrente = 6
                                        Try
                                            ' Step 6. A failure gives -1. If the read succeeds but
                                            ' returns no row, the flag stays True and the result
                                            ' is -4.
                                            SQLDRCursore = SQLDBCCursore.ExecuteReader()
                                        Catch exLeggeIndicatoreAggiornamento As Exception
                                            CiSonoErrori = True
                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exLeggeIndicatoreAggiornamento.Message
                                            ncPipe.Send(StringaErrore.ToString)
                                        End Try

                                        If Not CiSonoErrori Then
                                            With SQLDRCursore
                                                If .HasRows Then
                                                    .Read()
                                                    ' GetBoolean on a NULL column throws, and the outer
                                                    ' handler turns that into -1.
                                                    blInAggiornamento = .GetBoolean(0)
                                                Else
                                                    blInAggiornamento = True
                                                End If
                                                .Close()
                                            End With

                                            ' Work continues only when the database is not flagged
                                            ' as being updated. Otherwise the request ends with -4
                                            ' before the organization is even read.
                                            If Not blInAggiornamento Then
                                                'recupero l'organizzazione associata al SID limite
                                                GUIDOrganizzazione = GUID_NULLO

                                                ' The organization row gives its id, home server,
                                                ' modification server and logging switch, read as
                                                ' columns 0 to 3.
                                                QTesto = "select SIDOrganizzazione, HomeServer, HardwareServerModifica, AttivaLogHardware"
                                                QTesto = QTesto + " from Organizzazioni"
                                                QTesto = QTesto + " where SIDOrganizzazione = '" + SIDOrganizzazioneLimite.ToString + "'"

                                                SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                SQLDBCCursore.Transaction = SQLDbTransaction
                                                NumeroCorrente = 7
                                                Try
                                                    ' Step 7. A failure gives -1.
                                                    SQLDRCursore = SQLDBCCursore.ExecuteReader()
                                                Catch exLeggeOrganizzazione As Exception
                                                    CiSonoErrori = True
                                                    StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exLeggeOrganizzazione.Message
                                                    ncPipe.Send(StringaErrore.ToString)
                                                End Try

                                                If Not CiSonoErrori Then
                                                    With SQLDRCursore
                                                        If .HasRows Then
                                                            .Read()
                                                            intNrRighe = 0
                                                            ' GUIDOrganizzazione was preset to GUID_NULLO, so
                                                            ' with no matching row it stays GUID_NULLO. The
                                                            ' check after this block then passes only when
                                                            ' SIDOrganizzazioneLimite is GUID_NULLO, and fails
                                                            ' with -147 otherwise.
                                                            GUIDOrganizzazione = .GetGuid(intNrRighe)
                                                            intNrRighe = intNrRighe + 1

                                                            'recupero il nome del server di riferimento per questa organizzazione
                                                            strHomeServer = UCase(.GetString(intNrRighe).Trim())
                                                            intNrRighe = intNrRighe + 1

                                                            ' Next the home server must equal the current
                                                            ' server, be blank, or the limit must be GUID_NULLO.
                                                            ' For example, home "SRV2" on server "SRV1" with a
                                                            ' real limit gives -148.
                                                            strHardwareServerModifica = UCase(.GetString(intNrRighe).Trim())
                                                            intNrRighe = intNrRighe + 1

                                                            'gestione degli storici dell'hardware
                                                            blAttivaLogHardware = .GetBoolean(intNrRighe)
                                                        End If
                                                        ' Closing here releases the connection before the
                                                        ' organization and home server checks, which use
                                                        ' only values already copied into variables.
                                                        .Close()
                                                    End With

                                                    'organizzazione valida...
                                                    If GUIDOrganizzazione = SIDOrganizzazioneLimite Or SIDOrganizzazioneLimite = GUID_NULLO Then
                                                        'server di riferimento valido...
                                                        If strHomeServer = strSQL_NomeServerCorrente Or strHomeServer.Trim() = "" Or SIDOrganizzazioneLimite = GUID_NULLO Then

                                                            'verifico se il connettore è abilitato per la gestione dell'hardware inviato
                                                            GUIDConnettoreL = GUID_NULLO
                                                            ' Reset before the lookup, so a connector that is
                                                            ' not found leaves GUID_NULLO and fails the identity
                                                            ' check with -143.
                                                            SwApprovatoreAssociatoAlConnettore = False
                                                            ' The connector row gives its id, whether it manages
                                                            ' hardware objects, and whether objects need
                                                            ' approval, as columns 0 to 2.
                                                            QTesto = "select GUIDConnettore, ManageHardwareObjects, ApprovazioneClientRichiesta"
                                                            QTesto = QTesto + " from AggiornamentoConnettori"
                                                            QTesto = QTesto + " where GUIDConnettore = '" + GUIDConnettore.ToString + "'"
                                                            ' Both sides are trimmed and upper-cased, so " srv01
                                                            ' " matches "SRV01". The supplied name is escaped
                                                            ' with FormattaStringaPerQuerySQL before it is
                                                            ' embedded.
                                                            QTesto = QTesto + "   and upper(rtrim(ltrim(NomeServerConnettore))) = upper(rtrim(ltrim('" + FormattaStringaPerQuerySQL(NomeServerConnettore.ToString) + "')))"

                                                            SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                            SQLDBCCursore.Transaction = SQLDbTransaction
                                                            NumeroCorrente = 8
                                                            Try
                                                                ' Step 8. A failure gives -1 without reaching the
                                                                ' connector checks.
                                                                SQLDRCursore = SQLDBCCursore.ExecuteReader()
                                                            Catch exLeggeConnettore As Exception
                                                                CiSonoErrori = True
                                                                StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exLeggeConnettore.Message
                                                                ncPipe.Send(StringaErrore.ToString)
                                                            End Try

                                                            If Not CiSonoErrori Then
                                                                With SQLDRCursore
                                                                    If .HasRows Then
                                                                        .Read()
                                                                        intNrRighe = 0
                                                                        ' The id is read back from the row, and comparing it
                                                                        ' with GUIDConnettore is how the code tells a found
                                                                        ' connector from a missing one.
                                                                        GUIDConnettoreL = .GetGuid(intNrRighe)
                                                                        intNrRighe = intNrRighe + 1
                                                                        SwManageHardwareObjects = .GetBoolean(intNrRighe)
                                                                        intNrRighe = intNrRighe + 1
                                                                        ' Column 2 is ApprovazioneClientRichiesta. True
                                                                        ' means every object from this connector must be
                                                                        ' approved before it is created or updated.
                                                                        SwApprovatoreAssociatoAlConnettore = .GetBoolean(intNrRighe)
                                                                    End If
                                                                    .Close()
                                                                End With

                                                                ' Only a found connector goes on. If it does not
                                                                ' match, the request rolls back with -143.
                                                                If GUIDConnettoreL = GUIDConnettore Then
                                                                    ' A connector that does not manage hardware objects
                                                                    ' ends with -176. Nothing is written, and the
                                                                    ' pending transaction is rolled back at the end of
                                                                    ' this branch.
                                                                    If SwManageHardwareObjects Then
                                                                        'verifico se il connettore gestisce l'approvazione dell'Hardware Object.
                                                                        If Not SwApprovatoreAssociatoAlConnettore Then
                                                                            ' No approval needed, so the create/update step may
                                                                            ' run directly.
                                                                            blPassoApprovazionePositivo = True
                                                                        ElseIf GUIDOggetto <> GUID_NULLO Then

                                                                            ' Approval is needed and the client sent an object
                                                                            ' id. The approval row for this connector and object
                                                                            ' is looked up, and blPassoApprovazionePositivo
                                                                            ' stays False unless an approval date is found.
                                                                            GUIDOggettoL = GUID_NULLO
                                                                            blPassoApprovazionePositivo = False

                                                                            'recupero dell'oggetto in approvazione e dell'hardware associato
                                                                            QTesto = "select GUIDOggetto, DataOraApprovazione, SIDHardware"
                                                                            ' The approval row holds the approval timestamp and,
                                                                            ' once hardware exists, the SIDHardware that links
                                                                            ' the object to its Hardware row.
                                                                            QTesto = QTesto + " from AggiornamentoConnettoriOggettiHardwareApprovati"
                                                                            QTesto = QTesto + " where GUIDConnettore = '" + GUIDConnettore.ToString + "'"
                                                                            QTesto = QTesto + "   and GUIDOggetto = '" + GUIDOggetto.ToString + "'"

                                                                            SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                            SQLDBCCursore.Transaction = SQLDbTransaction
                                                                            NumeroCorrente = 9
                                                                            Try
                                                                                ' Step 9. A failure gives -1.
                                                                                SQLDRCursore = SQLDBCCursore.ExecuteReader()
                                                                            Catch exLeggeConnettoreOggettoHardware As Exception
                                                                                CiSonoErrori = True
                                                                                StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exLeggeConnettoreOggettoHardware.Message
                                                                                ncPipe.Send(StringaErrore.ToString)
                                                                            End Try

                                                                            If Not CiSonoErrori Then
                                                                                With SQLDRCursore
                                                                                    If .HasRows Then
                                                                                        .Read()
                                                                                        intNrRighe = 0
                                                                                        GUIDOggettoL = .GetGuid(intNrRighe)
                                                                                        intNrRighe = intNrRighe + 1
                                                                                        Try
                                                                                            ' A NULL approval date makes GetDateTime throw.
                                                                                            ' DATA_DUMMY then stands for not yet approved.
                                                                                            DataOraApprovazione = .GetDateTime(intNrRighe)
                                                                                        Catch exLeggeDataOraApprovazione As Exception
                                                                                            DataOraApprovazione = DATA_DUMMY
                                                                                        End Try

                                                                                        intNrRighe = intNrRighe + 1
                                                                                        Try
                                                                                            ' A NULL SIDHardware means no Hardware row has been
                                                                                            ' linked yet. In that case the update branch falls
                                                                                            ' back to the alternate key.
                                                                                            GUIDHardwareEsistente = .GetGuid(intNrRighe)
                                                                                        Catch exAttributoNonImpostato As Exception
                                                                                            GUIDHardwareEsistente = GUID_NULLO
                                                                                        End Try
                                                                                    End If
                                                                                    .Close()
                                                                                End With

                                                                                ' If the approval row exists it is refreshed.
                                                                                ' Otherwise a new one is inserted and the object
                                                                                ' waits for approval with -172.
                                                                                If GUIDOggettoL = GUIDOggetto Then
                                                                                    'aggiorno i dati dell'oggetto in approvazione
                                                                                    QTesto = "update AggiornamentoConnettoriOggettiHardwareApprovati"
                                                                                    ' Each contact refreshes the last-contact time and
                                                                                    ' the identifying fields, so approvers see the
                                                                                    ' latest values reported by the client.
                                                                                    QTesto = QTesto + " set DataOraUltimoContatto = " + TimeToSQLString(DataOraCorrente) + ","
                                                                                    QTesto = QTesto + "   NomeNetBIOS = '" + FormattaStringaPerQuerySQL(NomeNetBIOS.ToString()) + "',"
                                                                                    QTesto = QTesto + "   DominioWorkgroup = '" + FormattaStringaPerQuerySQL(DominioWorkgroup.ToString()) + "',"
                                                                                    QTesto = QTesto + "   UUID = '" + FormattaStringaPerQuerySQL(UUID.ToString()) + "',"
                                                                                    QTesto = QTesto + "   SerialNumber = '" + FormattaStringaPerQuerySQL(SerialNumber.ToString()) + "',"
                                                                                    QTesto = QTesto + "   Matricola = '" + FormattaStringaPerQuerySQL(Matricola.ToString()) + "',"
                                                                                    QTesto = QTesto + "   IMEI = '" + FormattaStringaPerQuerySQL(IMEI.ToString()) + "',"
                                                                                    QTesto = QTesto + "   MSISDN = '" + FormattaStringaPerQuerySQL(MSISDN.ToString()) + "',"
                                                                                    ' The client's software GUID and version are stored
                                                                                    ' with each contact. The version text is escaped,
                                                                                    ' while the GUID is embedded as it is.
                                                                                    QTesto = QTesto + "   GUIDSoftwareClient = '" + GUIDSoftwareClient.ToString + "',"
                                                                                    QTesto = QTesto + "   VersioneSoftwareclient = '" + FormattaStringaPerQuerySQL(VersioneSoftwareClient.ToString) + "',"
                                                                                    QTesto = QTesto + "   NoteApprovazione = '" + FormattaStringaPerQuerySQL(NoteApprovazione.ToString()) + "'"
                                                                                    QTesto = QTesto + " where GUIDConnettore = '" + GUIDConnettore.ToString + "'"
                                                                                    QTesto = QTesto + "   and GUIDOggetto = '" + GUIDOggetto.ToString + "'"
                                                                                    SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                    SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                    NumeroCorrente = 10
                                                                                    Try
                                                                                        ' Step 10. A failure sets Ritorno to -1, and the
                                                                                        ' approval branch then rolls back.
                                                                                        SQLDBCCursore.ExecuteNonQuery()
                                                                                    Catch exAggiornaConnettoreOggettoHardware As Exception
                                                                                        CiSonoErrori = True
                                                                                        StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exAggiornaConnettoreOggettoHardware.Message
                                                                                        ncPipe.Send(StringaErrore.ToString)
                                                                                    End Try

                                                                                    If Not CiSonoErrori Then
                                                                                        ' An approval date different from DATA_DUMMY means
                                                                                        ' approved. Otherwise Ritorno is -171, and the
                                                                                        ' refreshed approval row is still committed.
                                                                                        If DataOraApprovazione <> DATA_DUMMY Then
                                                                                            blPassoApprovazionePositivo = True
                                                                                        Else
                                                                                            'oggetto non ancora approvato
                                                                                            Ritorno = -171
                                                                                        End If
                                                                                    Else
                                                                                        ' The update of the approval row failed.
                                                                                        ' CiSonoErrori is set, so the transaction is rolled
                                                                                        ' back after the approval branch.
                                                                                        Ritorno = -1
                                                                                    End If

                                                                                Else
                                                                                    'registro l'oggetto in approvazione
                                                                                    QTesto = "insert into AggiornamentoConnettoriOggettiHardwareApprovati"
                                                                                    ' The new approval row gets the same identifying
                                                                                    ' fields as the refresh above, plus the
                                                                                    ' first-registration time.
                                                                                    QTesto = QTesto + " (GUIDConnettore, GUIDOggetto, DataOraPrimaRegistrazione, DataOraUltimoContatto, NomeNetBIOS,"
                                                                                    QTesto = QTesto + "  DominioWorkgroup, UUID, SerialNumber, Matricola, IMEI, MSISDN, GUIDSoftwareClient,"
                                                                                    QTesto = QTesto + "  VersioneSoftwareClient, NoteApprovazione)"
                                                                                    QTesto = QTesto + " values('" + GUIDConnettore.ToString + "',"
                                                                                    QTesto = QTesto + " '" + GUIDOggetto.ToString() + "',"
                                                                                    ' First registration and last contact get the same
                                                                                    ' timestamp, since this is the first time the object
                                                                                    ' is seen.
                                                                                    QTesto = QTesto + TimeToSQLString(DataOraCorrente) + ","
                                                                                    QTesto = QTesto + TimeToSQLString(DataOraCorrente) + ","
                                                                                    QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(NomeNetBIOS.ToString()) + "',"
                                                                                    QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(DominioWorkgroup.ToString()) + "',"
                                                                                    QTesto = QTesto + " '" + UUID.ToString() + "',"
                                                                                    QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(SerialNumber.ToString()) + "',"
                                                                                    QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(Matricola.ToString()) + "',"
                                                                                    QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(IMEI.ToString()) + "',"
                                                                                    QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(MSISDN.ToString()) + "',"
                                                                                    QTesto = QTesto + " '" + GUIDSoftwareClient.ToString + "',"
                                                                                    QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(VersioneSoftwareClient.ToString) + "',"
                                                                                    QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(NoteApprovazione.ToString()) + "')"

                                                                                    SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                    SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                    NumeroCorrente = 11
                                                                                    Try
                                                                                        ' Step 11. On success Ritorno becomes -172 and the
                                                                                        ' new approval row is committed. On failure it is
                                                                                        ' rolled back with -1.
                                                                                        SQLDBCCursore.ExecuteNonQuery()
                                                                                    Catch exInserisceConnettoreOggettoHardware As Exception
                                                                                        CiSonoErrori = True
                                                                                        StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exInserisceConnettoreOggettoHardware.Message
                                                                                        ncPipe.Send(StringaErrore.ToString)
                                                                                    End Try

                                                                                    If Not CiSonoErrori Then
                                                                                        'oggetto registrato e in attesa di approvazione
                                                                                        Ritorno = -172
                                                                                    Else
                                                                                        Ritorno = -1
                                                                                    End If

                                                                                End If

                                                                            Else
                                                                                ' The approval row could not be read at step 9, so
                                                                                ' Ritorno is -1 and the transaction is rolled back
                                                                                ' after this branch.
                                                                                Ritorno = -1
                                                                            End If

                                                                        Else
                                                                            ' Approval is required but the client sent
                                                                            ' GUID_NULLO as the object id, so there is nothing
                                                                            ' to look up or register.
                                                                            Ritorno = -175
                                                                        End If

                                                                    Else
                                                                        Ritorno = -176
                                                                    End If

                                                                    ' Reached after any of the approval outcomes. Only a
                                                                    ' positive result goes on to create or update.
                                                                    ' Otherwise the transaction is committed when no
                                                                    ' error occurred, keeping approval-row changes, and
                                                                    ' rolled back otherwise.
                                                                    If blPassoApprovazionePositivo Then
                                                                        ' A negative limit is sent to the decision function
                                                                        ' as 0. For example, -5 becomes 0.
                                                                        If LimiteMacchineNuoveInCarico < 0 Then
                                                                            LimiteMacchineNuoveInCarico = 0
                                                                        End If

                                                                        'verifico se l'oggetto hardware va creato o aggiornato
                                                                        QTesto = "select dbo.LX006('" + SIDOrganizzazioneLimite.ToString + "',"
                                                                        ' ToSqlByte turns True into 1 and False into 0, so
                                                                        ' the flag reaches SQL as a number.
                                                                        QTesto = QTesto + SwCreaMacchineNuoveInCarico.ToSqlByte.ToString + ","
                                                                        QTesto = QTesto + LimiteMacchineNuoveInCarico.ToString + ","
                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(DominioWorkGroupLimite.ToString()) + "',"
                                                                        QTesto = QTesto + UniquenessType.ToString + ","
                                                                        ' The whole ObjectHeader is passed as escaped text,
                                                                        ' so the decision function sees the same fields that
                                                                        ' were parsed here.
                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(XMLObjectHeader.OuterXml) + "')"

                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                        NumeroCorrente = 12
                                                                        Try
                                                                            ' Step 12. The function's scalar result becomes
                                                                            ' Ritorno.
                                                                            SQLDRCursore = SQLDBCCursore.ExecuteReader()
                                                                        Catch exLeggeRitornoFunzioneSql As Exception
                                                                            CiSonoErrori = True
                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exLeggeRitornoFunzioneSql.Message
                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                        End Try

                                                                        If Not CiSonoErrori Then
                                                                            With SQLDRCursore
                                                                                If .HasRows Then
                                                                                    .Read()
                                                                                    ' If the select returns no row, Ritorno keeps the
                                                                                    ' value it held before this call.
                                                                                    Ritorno = .GetInt32(0)
                                                                                End If
                                                                                .Close()
                                                                            End With

                                                                            If Not CiSonoErrori Then
                                                                                ' 8 means insert and 7 means update. Any other value
                                                                                ' rolls back and is returned unchanged as the result
                                                                                ' code.
                                                                                If Ritorno <> 8 And Ritorno <> 7 Then
                                                                                    SQLDbTransaction.Rollback()
                                                                                ElseIf Ritorno = 8 Then
                                                                                    'inserimento di un nuovo oggetto hardware
                                                                                    GUIDHardware = Guid.NewGuid()

                                                                                    ' When approval is in use, the new hardware id is
                                                                                    ' written into the approval row first. A later
                                                                                    ' report for the same object then finds this row
                                                                                    ' through GUIDHardwareEsistente.
                                                                                    If SwApprovatoreAssociatoAlConnettore Then
                                                                                        QTesto = "update AggiornamentoConnettoriOggettiHardwareApprovati"
                                                                                        QTesto = QTesto + " set SIDHardware = '" + GUIDHardware.ToString + "'"
                                                                                        QTesto = QTesto + " where GUIDConnettore = '" + GUIDConnettore.ToString + "'"
                                                                                        QTesto = QTesto + "   and GUIDOggetto = '" + GUIDOggetto.ToString + "'"

                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                        NumeroCorrente = 13
                                                                                        Try
                                                                                            ' Step 13. A failure skips the insert and rolls back
                                                                                            ' with -1.
                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                        Catch exAggiornaSIDHardware As Exception
                                                                                            CiSonoErrori = True
                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exAggiornaSIDHardware.Message
                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                        End Try
                                                                                    End If

                                                                                    If Not CiSonoErrori Then
                                                                                        ' Columns and values are matched by position. Adding
                                                                                        ' a column means adding its value at the same
                                                                                        ' position in the values part.
                                                                                        QTesto = "insert into Hardware"
                                                                                        QTesto = QTesto + " (SIDOrganizzazione, SIDHardware, SIDPostazione,"
                                                                                        QTesto = QTesto + " SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
                                                                                        QTesto = QTesto + " EreditaProprietarioDaPostazione, EreditaCentriCostoDaProprietario, SIDPostazioneProprietario,"
                                                                                        QTesto = QTesto + " SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
                                                                                        QTesto = QTesto + " SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
                                                                                        QTesto = QTesto + " SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                                                                                        QTesto = QTesto + " SIDFornitoreAcquisto, NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
                                                                                        QTesto = QTesto + " DescrizioneHardware, DataUltimoAggiornamentoAutomatico,"
                                                                                        QTesto = QTesto + " AttivaAssistenza, AttivaAggiornamentoAutomatico,"
                                                                                        QTesto = QTesto + " NomeNetBIOS, DominioWorkgroup,"
                                                                                        QTesto = QTesto + " DataUltimaLogin, LoginUtente, NomeUtente,"
                                                                                        QTesto = QTesto + " NomeSistemaOperativo, VersioneSistemaOperativo,"
                                                                                        QTesto = QTesto + " ServicePackSistemaOperativo, LinguaSistemaOperativo,"
                                                                                        QTesto = QTesto + " RAM, TipoCPU, NumeroCPU, NumeroCore, NumeroVCPU, VelocitàCPU,"
                                                                                        QTesto = QTesto + " Matricola, MatricolaRilevata,"
                                                                                        QTesto = QTesto + " SerialNumber, SerialNumberRilevato, SerialNumber2,"
                                                                                        QTesto = QTesto + " UUID, UUIDRilevato,"
                                                                                        QTesto = QTesto + " Note,"
                                                                                        QTesto = QTesto + " VersioneBIOS, DataBIOS, PasswordBIOS,"
                                                                                        QTesto = QTesto + " DescrizioneProduttoreRilevata, DescrizioneModelloRilevata,"
                                                                                        QTesto = QTesto + " SIDFlag1Hardware, NoteFlag1Hardware,"
                                                                                        QTesto = QTesto + " SIDFlag2Hardware, NoteFlag2Hardware,"
                                                                                        QTesto = QTesto + " SIDFlag3Hardware, NoteFlag3Hardware,"
                                                                                        QTesto = QTesto + " IMEI, IMEI2, PUK, PIN, MSISDN,"
                                                                                        QTesto = QTesto + " SIDOperatoreModifica, DataModifica, UltimoProgressivoModifica, SIDOperatoreCreazione, DataCreazione)"
                                                                                        ' The row is created under SIDOrganizzazioneLimite
                                                                                        ' exactly as passed, not under the
                                                                                        ' GUIDOrganizzazione read earlier.
                                                                                        QTesto = QTesto + " values ('" + SIDOrganizzazioneLimite.ToString + "',"
                                                                                        QTesto = QTesto + " '" + GUIDHardware.ToString + "',"
                                                                                        ' New hardware starts on GUID_POSTAZIONE_CARICO,
                                                                                        ' both as its location and as its owner location.
                                                                                        ' Classification and assignment columns start as
                                                                                        ' GUID_SISTEMA.
                                                                                        QTesto = QTesto + " '" + GUID_POSTAZIONE_CARICO.ToString + "',"
                                                                                        QTesto = QTesto + " '" + GUID_SISTEMA.ToString + "',"
                                                                                        QTesto = QTesto + " '" + GUID_SISTEMA.ToString + "',"
                                                                                        QTesto = QTesto + " '" + GUID_SISTEMA.ToString + "',"
                                                                                        ' The two inherit flags start at 1, so owner and
                                                                                        ' cost centres follow the location.
                                                                                        QTesto = QTesto + " 1, 1,"
                                                                                        QTesto = QTesto + " '" + GUID_POSTAZIONE_CARICO.ToString + "',"
                                                                                        QTesto = QTesto + " '" + GUID_SISTEMA.ToString + "',"
                                                                                        QTesto = QTesto + " '" + GUID_SISTEMA.ToString + "',"
                                                                                        QTesto = QTesto + " '" + GUID_SISTEMA.ToString + "',"
                                                                                        QTesto = QTesto + " '" + GUID_SISTEMA.ToString + "',"
                                                                                        QTesto = QTesto + " '" + GUID_SISTEMA.ToString + "',"
                                                                                        QTesto = QTesto + " '" + GUID_SISTEMA.ToString + "',"
                                                                                        QTesto = QTesto + " '" + GUID_SISTEMA.ToString + "',"
                                                                                        QTesto = QTesto + " '" + GUID_SISTEMA.ToString + "',"
                                                                                        QTesto = QTesto + " '" + GUID_SISTEMA.ToString + "',"
                                                                                        QTesto = QTesto + " '" + GUID_SISTEMA.ToString + "',"
                                                                                        QTesto = QTesto + " '" + GUID_SISTEMA.ToString + "',"
                                                                                        ' NumeroBolla starts empty, DataBolla and
                                                                                        ' DataDecorrenzaGaranzia get fixed date literals,
                                                                                        ' and DurataGaranziaMesi is 0.
                                                                                        QTesto = QTesto + " '', { d '1800-01-01' }, { d '1800-01-01' }, 0,"
                                                                                        ' DescrizioneHardware starts empty.
                                                                                        ' DataUltimoAggiornamentoAutomatico records this
                                                                                        ' report's time.
                                                                                        QTesto = QTesto + " ''," + TimeToSQLString(DataOraCorrente) + ","
                                                                                        ' AttivaAssistenza and AttivaAggiornamentoAutomatico
                                                                                        ' both start at 1.
                                                                                        QTesto = QTesto + " 1, 1,"
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(NomeNetBIOS.ToString()) + "',"
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(DominioWorkgroup.ToString()) + "',"
                                                                                        ' Unlike the update branch, the insert writes every
                                                                                        ' field whether it was found or not, so absent dates
                                                                                        ' become DATA_DUMMY.
                                                                                        QTesto = QTesto + TimeToSQLString(DataUltimaLogin) + ","
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(LoginUtente.ToString()) + "',"
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(NomeUtente.ToString()) + "',"
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(NomeSistemaOperativo.ToString()) + "',"
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(VersioneSistemaOperativo.ToString()) + "',"
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(ServicePackSistemaOperativo.ToString()) + "',"
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(LinguaSistemaOperativo.ToString()) + "',"
                                                                                        QTesto = QTesto + RAM.ToString + ","
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(TipoCPU.ToString()) + "',"
                                                                                        QTesto = QTesto + NumeroCPU.ToString + ","
                                                                                        QTesto = QTesto + NumeroCore.ToString + ","
                                                                                        QTesto = QTesto + NumeroVCPU.ToString + ","
                                                                                        QTesto = QTesto + VelocitàCPU.ToString + ","
                                                                                        ' Matricola goes into both the kept and the detected
                                                                                        ' column. The same is done for SerialNumber and
                                                                                        ' UUID, so the pair starts out equal.
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(Matricola.ToString()) + "',"
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(Matricola.ToString()) + "',"
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(SerialNumber.ToString()) + "',"
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(SerialNumber.ToString()) + "',"
                                                                                        ' SerialNumber2 has only one column, so it is
                                                                                        ' inserted once.
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(SerialNumber2.ToString()) + "',"
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(UUID.ToString()) + "',"
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(UUID.ToString()) + "',"
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(Note.ToString()) + "',"
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(VersioneBIOS.ToString()) + "',"
                                                                                        ' DataBIOS is followed by an empty PasswordBIOS.
                                                                                        QTesto = QTesto + TimeToSQLString(DataBIOS) + ", '',"
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(DescrizioneProduttoreRilevata.ToString()) + "',"
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(DescrizioneModelloRilevata.ToString()) + "',"
                                                                                        ' The three flag slots start as GUID_SISTEMA with
                                                                                        ' empty notes.
                                                                                        QTesto = QTesto + " '" + GUID_SISTEMA.ToString + "', '',"
                                                                                        QTesto = QTesto + " '" + GUID_SISTEMA.ToString + "', '',"
                                                                                        QTesto = QTesto + " '" + GUID_SISTEMA.ToString + "', '',"
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(IMEI.ToString()) + "',"
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(IMEI2.ToString()) + "',"
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(PUK.ToString()) + "',"
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(PIN.ToString()) + "',"
                                                                                        QTesto = QTesto + " '" + FormattaStringaPerQuerySQL(MSISDN.ToString()) + "',"
                                                                                        ' The same operator SID and timestamp are used for
                                                                                        ' modification and creation, so a fresh row shows
                                                                                        ' identical creator and modifier.
                                                                                        QTesto = QTesto + BinaryToSQLString(SIDOperatoreCollegato) + ","
                                                                                        QTesto = QTesto + TimeToSQLString(DataOraCorrente) + ","
                                                                                        ' UltimoProgressivoModifica starts at 0, so the
                                                                                        ' first logged update writes sequence 1.
                                                                                        QTesto = QTesto + " 0,"
                                                                                        QTesto = QTesto + BinaryToSQLString(SIDOperatoreCollegato) + ","
                                                                                        QTesto = QTesto + TimeToSQLString(DataOraCorrente) + ")"
                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                        NumeroCorrente = 14
                                                                                        Try
                                                                                            ' Step 14. A failure rolls back with -1, undoing the
                                                                                            ' approval link as well.
                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                        Catch exInserisceHardware As Exception
                                                                                            CiSonoErrori = True
                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exInserisceHardware.Message
                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                        End Try

                                                                                        If Not CiSonoErrori Then
                                                                                            'nuova verifica dell'autorizzazione prima di scrivere i blocchi dell'oggetto
                                                                                            PrimoParametroDataDiOggi = (DatePart(DateInterval.Day, DataOraCorrente) * MOLTIPLICATORE) Mod DIVISORE1
                                                                                            SecondoParametroDataDiOggi = (DatePart(DateInterval.Month, DataOraCorrente) * MOLTIPLICATORE) Mod DIVISORE2

                                                                                            SQLDBCCursore = New SqlCommand(strSPAutorizzazione, SQLDbConnection)
                                                                                            SQLDBCCursore.CommandType = CommandType.StoredProcedure
                                                                                            SQLDBCCursore.Transaction = SQLDbTransaction

                                                                                            strNomeParametro = "@I_P01"
                                                                                            SQLDBCParamAnni = SQLDBCCursore.Parameters.Add(strNomeParametro, SqlDbType.Int)
                                                                                            SQLDBCParamAnni.Value = PrimoParametroDataDiOggi
                                                                                            SQLDBCParamAnni.Direction = ParameterDirection.Input

                                                                                            strNomeParametro = "@I_P02"
                                                                                            SQLDBCParamMesi = SQLDBCCursore.Parameters.Add(strNomeParametro, SqlDbType.Int)
                                                                                            SQLDBCParamMesi.Value = SecondoParametroDataDiOggi
                                                                                            SQLDBCParamMesi.Direction = ParameterDirection.Input

                                                                                            strNomeParametro = "@O_P03"
                                                                                            SQLDBCParamRitornoSP = SQLDBCCursore.Parameters.Add(strNomeParametro, SqlDbType.Int)
                                                                                            SQLDBCParamRitornoSP.Direction = ParameterDirection.Output
                                                                                            NumeroCorrente = 15

                                                                                            Try
                                                                                                ' Step 15, the second authorization call, made
                                                                                                ' before the list blocks are written. A wrong output
                                                                                                ' value gives -3 and undoes the insert.
                                                                                                SQLDBCCursore.ExecuteNonQuery()
                                                                                            Catch exLeggeAutorizzazione As Exception
                                                                                                CiSonoErrori = True
                                                                                                StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exLeggeAutorizzazione.Message
                                                                                                ncPipe.Send(StringaErrore.ToString)
                                                                                            End Try

                                                                                            If Not CiSonoErrori Then
                                                                                                ParametroDiRitornoSP = CInt(SQLDBCParamRitornoSP.Value)
                                                                                                ' After the check, the list blocks are written
                                                                                                ' through the Tran_ScriviBlocco helpers in a fixed
                                                                                                ' order: services, software components, hardware
                                                                                                ' components, interfaces, local administrators,
                                                                                                ' local profiles, physical disks, logical disks. The
                                                                                                ' first helper to return False stops the chain.
                                                                                                If ParametroDiRitornoSP = (DatePart(DateInterval.Year, DataOraCorrente) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then
                                                                                                    'tracciatura servizi
                                                                                                    If Tran_ScriviBloccoXMLServiziInOggettoHardware(SQLDbConnection, SQLDbTransaction, StringaErrore, SIDOperatoreCollegato, DataOraCorrente, SIDOrganizzazioneLimite, GUIDHardware, XMLBloccoServiziInstallati) Then
                                                                                                        'tracciatura componenti software
                                                                                                        If Tran_ScriviBloccoXMLComponentiSoftwareInOggettoHardware(SQLDbConnection, SQLDbTransaction, StringaErrore, SIDOperatoreCollegato, DataOraCorrente, SIDOrganizzazioneLimite, GUIDHardware, XMLBloccoComponentiSoftwareInstallati) Then
                                                                                                            'tracciatura componenti hardware
                                                                                                            If Tran_ScriviBloccoXMLComponentiHardwareInOggettoHardware(SQLDbConnection, SQLDbTransaction, StringaErrore, SIDOperatoreCollegato, DataOraCorrente, SIDOrganizzazioneLimite, GUIDHardware, XMLBloccoComponentiHardwareInstallati) Then
                                                                                                                'tracciatura interfacce
                                                                                                                If Tran_ScriviBloccoXMLInterfacceInOggettoHardware(SQLDbConnection, SQLDbTransaction, StringaErrore, SIDOperatoreCollegato, DataOraCorrente, SIDOrganizzazioneLimite, GUIDHardware, XMLBloccoInterfacce) Then
                                                                                                                    'tracciatura amministratori locali
                                                                                                                    If Tran_ScriviBloccoXMLAmministratoriLocaliInOggettoHardware(SQLDbConnection, SQLDbTransaction, StringaErrore, SIDOperatoreCollegato, DataOraCorrente, SIDOrganizzazioneLimite, GUIDHardware, XMLBloccoAmministratoriLocali) Then
                                                                                                                        'tracciatura profili locali
                                                                                                                        If Tran_ScriviBloccoXMLProfiliLocaliInOggettoHardware(SQLDbConnection, SQLDbTransaction, StringaErrore, SIDOperatoreCollegato, DataOraCorrente, SIDOrganizzazioneLimite, GUIDHardware, XMLBloccoProfiliLocali) Then
                                                                                                                            'tracciatura dischi fisici
                                                                                                                            If Tran_ScriviBloccoXMLDischiFisiciInOggettoHardware(SQLDbConnection, SQLDbTransaction, StringaErrore, SIDOperatoreCollegato, DataOraCorrente, SIDOrganizzazioneLimite, GUIDHardware, XMLBloccoDischiFisici) Then
                                                                                                                                'tracciatura dischi logici
                                                                                                                                If Tran_ScriviBloccoXMLDischiLogiciInOggettoHardware(SQLDbConnection, SQLDbTransaction, StringaErrore, SIDOperatoreCollegato, DataOraCorrente, SIDOrganizzazioneLimite, GUIDHardware, XMLBloccoDischiLogici) Then

                                                                                                                                    ' The mail object shares the connection and
                                                                                                                                    ' transaction, so it works on the uncommitted new
                                                                                                                                    ' row.
                                                                                                                                    OggettoEMail = New OggettoMail(SQLDbConnection, SQLDbTransaction, SIDOrganizzazioneLimite)

                                                                                                                                    'invio a tutti i destinatari attivi l'email informativa della creazione dell'oggetto hardware
                                                                                                                                    If OggettoEMail.InviaMessaggi_OggettoHardwareCreazione(GUIDConnettore, GUIDHardware) Then
                                                                                                                                        ' Committed in both cases. Only the code tells
                                                                                                                                        ' whether the creation mail call succeeded: 1 if it
                                                                                                                                        ' did, 19 if it returned False.
                                                                                                                                        SQLDbTransaction.Commit()
                                                                                                                                        Ritorno = 1
                                                                                                                                    Else
                                                                                                                                        SQLDbTransaction.Commit()
                                                                                                                                        Ritorno = 19
                                                                                                                                    End If

                                                                                                                                Else
                                                                                                                                    ' A False from any block writer undoes everything in
                                                                                                                                    ' this request, including the Hardware insert and
                                                                                                                                    ' the approval link, and reports -1.
                                                                                                                                    SQLDbTransaction.Rollback()
                                                                                                                                    Ritorno = -1
                                                                                                                                End If
                                                                                                                            Else
                                                                                                                                SQLDbTransaction.Rollback()
                                                                                                                                Ritorno = -1
                                                                                                                            End If
                                                                                                                        Else
                                                                                                                            SQLDbTransaction.Rollback()
                                                                                                                            Ritorno = -1
                                                                                                                        End If
                                                                                                                    Else
                                                                                                                        SQLDbTransaction.Rollback()
                                                                                                                        Ritorno = -1
                                                                                                                    End If
                                                                                                                Else
                                                                                                                    SQLDbTransaction.Rollback()
                                                                                                                    Ritorno = -1
                                                                                                                End If
                                                                                                            Else
                                                                                                                SQLDbTransaction.Rollback()
                                                                                                                Ritorno = -1
                                                                                                            End If
                                                                                                        Else
                                                                                                            SQLDbTransaction.Rollback()
                                                                                                            Ritorno = -1
                                                                                                        End If
                                                                                                    Else
                                                                                                        SQLDbTransaction.Rollback()
                                                                                                        Ritorno = -1
                                                                                                    End If

                                                                                                Else
                                                                                                    'limiti temporali di utilizzo superati
                                                                                                    SQLDbTransaction.Rollback()
                                                                                                    ' The second date check failed after the insert, so
                                                                                                    ' the insert is undone and the request reports -3.
                                                                                                    Ritorno = -3
                                                                                                End If

                                                                                            Else
                                                                                                SQLDbTransaction.Rollback()
                                                                                                ' Step 15 itself threw, so the insert is rolled back
                                                                                                ' with -1.
                                                                                                Ritorno = -1
                                                                                            End If

                                                                                        Else
                                                                                            SQLDbTransaction.Rollback()
                                                                                            ' Step 14 failed, so nothing was inserted and the
                                                                                            ' link update is undone.
                                                                                            Ritorno = -1
                                                                                        End If

                                                                                    Else
                                                                                        SQLDbTransaction.Rollback()
                                                                                        ' Step 13 failed, so the approval row keeps no link
                                                                                        ' to a hardware id.
                                                                                        Ritorno = -1
                                                                                    End If

                                                                                Else
                                                                                    'aggiornamento dell'oggetto hardware esistente
                                                                                    GUIDOrganizzazioneEsistente = GUID_NULLO
                                                                                    ' The select list order fixes the ordinals used
                                                                                    ' below. Adding or moving a column means shifting
                                                                                    ' every later read.
                                                                                    QTesto = "select SIDOrganizzazione,"
                                                                                    QTesto = QTesto + " SIDHardware,"
                                                                                    QTesto = QTesto + " NomeNetBIOS,"
                                                                                    QTesto = QTesto + " DominioWorkgroup,"
                                                                                    QTesto = QTesto + " NomeSistemaOperativo,"
                                                                                    QTesto = QTesto + " VersioneSistemaOperativo,"
                                                                                    QTesto = QTesto + " ServicePackSistemaOperativo,"
                                                                                    QTesto = QTesto + " LinguaSistemaOperativo,"
                                                                                    QTesto = QTesto + " RAM,"
                                                                                    QTesto = QTesto + " TipoCPU,"
                                                                                    QTesto = QTesto + " NumeroCPU,"
                                                                                    QTesto = QTesto + " NumeroCore,"
                                                                                    QTesto = QTesto + " NumeroVCPU,"
                                                                                    QTesto = QTesto + " VelocitàCPU,"
                                                                                    QTesto = QTesto + " SerialNumber,"
                                                                                    QTesto = QTesto + " SerialNumberRilevato,"
                                                                                    QTesto = QTesto + " SerialNumber2,"
                                                                                    QTesto = QTesto + " VersioneBIOS,"
                                                                                    QTesto = QTesto + " DataBIOS,"
                                                                                    QTesto = QTesto + " Matricola,"
                                                                                    QTesto = QTesto + " MatricolaRilevata,"
                                                                                    QTesto = QTesto + " UUID,"
                                                                                    QTesto = QTesto + " UUIDRilevato,"
                                                                                    QTesto = QTesto + " DescrizioneProduttoreRilevata,"
                                                                                    QTesto = QTesto + " DescrizioneModelloRilevata,"
                                                                                    QTesto = QTesto + " IMEI,"
                                                                                    QTesto = QTesto + " IMEI2,"
                                                                                    QTesto = QTesto + " PUK,"
                                                                                    QTesto = QTesto + " PIN,"
                                                                                    QTesto = QTesto + " MSISDN,"
                                                                                    QTesto = QTesto + " Note,"
                                                                                    QTesto = QTesto + " UltimoProgressivoModifica"
                                                                                    QTesto = QTesto + " from Hardware"
                                                                                    ' The id from the approval row is preferred. Without
                                                                                    ' one, strAlternateKey picks the row by its natural
                                                                                    ' key, following the chosen uniqueness type.
                                                                                    If GUIDHardwareEsistente <> GUID_NULLO Then
                                                                                        QTesto = QTesto + " where SIDHardware = '" + GUIDHardwareEsistente.ToString + "'"
                                                                                    Else
                                                                                        QTesto = QTesto + " " + strAlternateKey
                                                                                    End If

                                                                                    SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                    SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                    NumeroCorrente = 16
                                                                                    Try
                                                                                        ' Step 16. A failure gives -1.
                                                                                        SQLDRCursore = SQLDBCCursore.ExecuteReader()
                                                                                    Catch exLeggeHardware As Exception
                                                                                        CiSonoErrori = True
                                                                                        StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exLeggeHardware.Message
                                                                                        ncPipe.Send(StringaErrore.ToString)
                                                                                    End Try

                                                                                    If Not CiSonoErrori Then
                                                                                        With SQLDRCursore
                                                                                            ' If the alternate key matches several rows, only
                                                                                            ' the first row returned is read and then updated.
                                                                                            If .HasRows Then
                                                                                                .Read()
                                                                                                intNrRighe = 0
                                                                                                ' Any NULL among these columns makes its typed Get
                                                                                                ' call throw, and the outer handler then reports -1
                                                                                                ' with the LP prefix.
                                                                                                GUIDOrganizzazioneEsistente = .GetGuid(intNrRighe)
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                GUIDHardwareEsistente = .GetGuid(intNrRighe)
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                strNomeNetBIOSPrec = .GetString(intNrRighe).Trim()
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                strDominioWorkgroupPrec = .GetString(intNrRighe).Trim()
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                strNomeSistemaOperativoPrec = .GetString(intNrRighe).Trim()
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                strVersioneSistemaOperativoPrec = .GetString(intNrRighe).Trim()
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                strServicePackSistemaOperativoPrec = .GetString(intNrRighe).Trim()
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                strLinguaSistemaOperativoPrec = .GetString(intNrRighe).Trim()
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                ' The typed reads do not convert: RAM must come back
                                                                                                ' as bigint, the CPU values as smallint, and the
                                                                                                ' sequence number as int.
                                                                                                lngRAMPrec = .GetInt64(intNrRighe)
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                strTipoCPUPrec = .GetString(intNrRighe).Trim()
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                shNumeroCPUPrec = .GetInt16(intNrRighe)
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                shNumeroCorePrec = .GetInt16(intNrRighe)
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                shNumeroVCPUPrec = .GetInt16(intNrRighe)
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                shVelocitàCPUPrec = .GetInt16(intNrRighe)
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                strSerialNumberPrec = .GetString(intNrRighe).Trim()
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                strSerialNumberRilevatoPrec = .GetString(intNrRighe).Trim()
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                strSerialNumber2Prec = .GetString(intNrRighe).Trim()
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                VersioneBIOSPrec = .GetString(intNrRighe).Trim()
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                ' Read as a .NET DateTime and stored in a
                                                                                                ' SqlDateTime for the comparison with the incoming
                                                                                                ' value.
                                                                                                DataBIOSPrec = .GetDateTime(intNrRighe)
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                strMatricolaPrec = .GetString(intNrRighe).Trim()
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                strMatricolaRilevataPrec = .GetString(intNrRighe).Trim()
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                ' Both UUID columns are read as GUIDs. A stored
                                                                                                ' GUID_NULLO in UUID is what allows the incoming
                                                                                                ' UUID to fill it.
                                                                                                UUIDPrec = .GetGuid(intNrRighe)
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                UUIDRilevatoPrec = .GetGuid(intNrRighe)
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                strDescrizioneProduttoreRilevataPrec = .GetString(intNrRighe).Trim()
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                strDescrizioneModelloRilevataPrec = .GetString(intNrRighe).Trim()
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                strIMEIPrec = .GetString(intNrRighe).Trim()
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                strIMEI2Prec = .GetString(intNrRighe).Trim()
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                strPUKPrec = .GetString(intNrRighe).Trim()
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                strPINPrec = .GetString(intNrRighe).Trim()
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                strMSISDNPrec = .GetString(intNrRighe).Trim()
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                strNotePrec = .GetString(intNrRighe).Trim()
                                                                                                intNrRighe = intNrRighe + 1
                                                                                                ' Incremented only if this update is logged.
                                                                                                UltimoProgressivoModifica = .GetInt32(intNrRighe)
                                                                                            End If
                                                                                            .Close()
                                                                                        End With

                                                                                        ' A stored organization id means the row was found.
                                                                                        ' GUID_NULLO means no match and gives -8.
                                                                                        If GUIDOrganizzazioneEsistente <> GUID_NULLO Then
                                                                                            blVariato = False
                                                                                            ' Every optional clause ends with a comma, and the
                                                                                            ' fixed assignments at the end carry none. The SET
                                                                                            ' list therefore stays valid whatever subset of
                                                                                            ' fields is present.
                                                                                            QTesto = "update Hardware"
                                                                                            QTesto = QTesto + " set"
                                                                                            ' Login date and user are updated when present but
                                                                                            ' never set blVariato, so they alone never produce a
                                                                                            ' change-log entry.
                                                                                            If blTrovatoDataUltimaLogin Then
                                                                                                QTesto = QTesto + "   DataUltimaLogin = " + TimeToSQLString(DataUltimaLogin) + ","
                                                                                            End If
                                                                                            If blTrovatoLoginUtente Then
                                                                                                QTesto = QTesto + "   LoginUtente = '" + FormattaStringaPerQuerySQL(LoginUtente.ToString()) + "',"
                                                                                            End If
                                                                                            If blTrovatoNomeUtente Then
                                                                                                QTesto = QTesto + "   NomeUtente = '" + FormattaStringaPerQuerySQL(NomeUtente.ToString()) + "',"
                                                                                            End If
                                                                                            ' Compared in upper case, so a stored "pc01" and an
                                                                                            ' incoming "PC01" do not count as a change. The
                                                                                            ' column is still rewritten with the upper-cased
                                                                                            ' value.
                                                                                            If blTrovatoNomeNetBIOS Then
                                                                                                QTesto = QTesto + "  NomeNetBIOS = '" + FormattaStringaPerQuerySQL(NomeNetBIOS.ToString().Trim()) + "',"
                                                                                                If UCase(strNomeNetBIOSPrec.Trim()) <> UCase(NomeNetBIOS.ToString().Trim()) Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            ' Also compared in upper case: "Corp" versus "CORP"
                                                                                            ' is not a change.
                                                                                            If blTrovatoDominioWorkgroup Then
                                                                                                QTesto = QTesto + "  DominioWorkgroup = '" + FormattaStringaPerQuerySQL(DominioWorkgroup.ToString().Trim()) + "',"
                                                                                                If UCase(strDominioWorkgroupPrec.Trim()) <> UCase(DominioWorkgroup.ToString().Trim()) Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            ' The comparison is case-sensitive, so a stored
                                                                                            ' "Windows" against an incoming "WINDOWS" sets
                                                                                            ' blVariato.
                                                                                            If blTrovatoNomeSistemaOperativo Then
                                                                                                QTesto = QTesto + "  NomeSistemaOperativo = '" + FormattaStringaPerQuerySQL(NomeSistemaOperativo.ToString().Trim()) + "',"
                                                                                                If strNomeSistemaOperativoPrec.Trim() <> NomeSistemaOperativo.ToString().Trim() Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            ' Version, service pack and language follow the same
                                                                                            ' rule: written when present, and compared
                                                                                            ' case-sensitively after Trim.
                                                                                            If blTrovatoVersioneSistemaOperativo Then
                                                                                                QTesto = QTesto + "  VersioneSistemaOperativo = '" + FormattaStringaPerQuerySQL(VersioneSistemaOperativo.ToString().Trim()) + "',"
                                                                                                If strVersioneSistemaOperativoPrec.Trim() <> VersioneSistemaOperativo.ToString().Trim() Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            If blTrovatoServicePackSistemaOperativo Then
                                                                                                QTesto = QTesto + "  ServicePackSistemaOperativo = '" + FormattaStringaPerQuerySQL(ServicePackSistemaOperativo.ToString().Trim()) + "',"
                                                                                                If strServicePackSistemaOperativoPrec.Trim() <> ServicePackSistemaOperativo.ToString().Trim() Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            If blTrovatoLinguaSistemaOperativo Then
                                                                                                QTesto = QTesto + "  LinguaSistemaOperativo = '" + FormattaStringaPerQuerySQL(LinguaSistemaOperativo.ToString().Trim()) + "',"
                                                                                                If strLinguaSistemaOperativoPrec.Trim() <> LinguaSistemaOperativo.ToString().Trim() Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            ' Numeric comparison. For example, a stored
                                                                                            ' 8589934592 and an incoming 17179869184 differ and
                                                                                            ' set blVariato.
                                                                                            If blTrovatoRAM Then
                                                                                                QTesto = QTesto + "  RAM = " + RAM.ToString + ","
                                                                                                If lngRAMPrec <> RAM Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            ' CPU type is written when present and compared
                                                                                            ' case-sensitively.
                                                                                            If blTrovatoTipoCPU Then
                                                                                                QTesto = QTesto + "  TipoCPU = '" + FormattaStringaPerQuerySQL(TipoCPU.ToString().Trim()) + "',"
                                                                                                If strTipoCPUPrec.Trim() <> TipoCPU.ToString().Trim() Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            ' The CPU counts and speed compare the stored Short
                                                                                            ' with the incoming SqlInt16. Equal numbers leave
                                                                                            ' blVariato alone.
                                                                                            If blTrovatoNumeroCPU Then
                                                                                                QTesto = QTesto + "   NumeroCPU = " + NumeroCPU.ToString + ","
                                                                                                If shNumeroCPUPrec <> NumeroCPU Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            If blTrovatoNumeroCore Then
                                                                                                QTesto = QTesto + "   NumeroCore = " + NumeroCore.ToString + ","
                                                                                                If shNumeroCorePrec <> NumeroCore Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            If blTrovatoNumeroVCPU Then
                                                                                                QTesto = QTesto + "   NumeroVCPU = " + NumeroVCPU.ToString + ","
                                                                                                If shNumeroVCPUPrec <> NumeroVCPU Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            If blTrovatoVelocitàCPU Then
                                                                                                QTesto = QTesto + "   VelocitàCPU = " + VelocitàCPU.ToString + ","
                                                                                                If shVelocitàCPUPrec <> VelocitàCPU Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            ' The kept serial is written only when the stored
                                                                                            ' one is blank and the new one is not. For example,
                                                                                            ' a stored "ABC" with an incoming "XYZ" keeps "ABC".
                                                                                            If blTrovatoSerialNumber Then
                                                                                                If strSerialNumberPrec.Trim() = "" And Not (SerialNumber.ToString().Trim() = "") Then
                                                                                                    QTesto = QTesto + "   SerialNumber = '" + FormattaStringaPerQuerySQL(SerialNumber.ToString()) + "',"
                                                                                                    blVariato = True
                                                                                                End If
                                                                                                ' The detected serial is always overwritten. In the
                                                                                                ' example above it becomes "XYZ", and the
                                                                                                ' case-insensitive comparison marks the change.
                                                                                                QTesto = QTesto + "   SerialNumberRilevato = '" + FormattaStringaPerQuerySQL(SerialNumber.ToString()) + "',"
                                                                                                If UCase(strSerialNumberRilevatoPrec.Trim()) <> UCase(SerialNumber.ToString().Trim()) Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            ' SerialNumber2 follows only the fill-once rule,
                                                                                            ' since it has no detected column.
                                                                                            If blTrovatoSerialNumber2 Then
                                                                                                If strSerialNumber2Prec.Trim() = "" And Not (SerialNumber2.ToString().Trim() = "") Then
                                                                                                    QTesto = QTesto + "   SerialNumber2 = '" + FormattaStringaPerQuerySQL(SerialNumber2.ToString()) + "',"
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            ' BIOS version: written when present, case-sensitive
                                                                                            ' comparison.
                                                                                            If blTrovatoVersioneBIOS Then
                                                                                                QTesto = QTesto + "   VersioneBIOS = '" + FormattaStringaPerQuerySQL(VersioneBIOS.ToString().Trim()) + "',"
                                                                                                If VersioneBIOSPrec.ToString().Trim() <> VersioneBIOS.ToString().Trim() Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            ' DataBIOS is compared as SqlDateTime, so any
                                                                                            ' difference in the stored time also counts as a
                                                                                            ' change.
                                                                                            If blTrovatoDataBIOS Then
                                                                                                QTesto = QTesto + "   DataBIOS = " + TimeToSQLString(DataBIOS) + ","
                                                                                                If DataBIOSPrec <> DataBIOS Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            ' Matricola follows the same fill-once and detected
                                                                                            ' pair rule as the serial number.
                                                                                            If blTrovatoMatricola Then
                                                                                                If strMatricolaPrec.Trim() = "" And Not (Matricola.ToString().Trim() = "") Then
                                                                                                    QTesto = QTesto + "   Matricola = '" + FormattaStringaPerQuerySQL(Matricola.ToString()) + "',"
                                                                                                    blVariato = True
                                                                                                End If
                                                                                                QTesto = QTesto + "   MatricolaRilevata = '" + FormattaStringaPerQuerySQL(Matricola.ToString()) + "',"
                                                                                                If UCase(strMatricolaRilevataPrec.Trim()) <> UCase(Matricola.ToString().Trim()) Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            ' UUID is filled only from a stored GUID_NULLO to a
                                                                                            ' real value. UUIDRilevato is always overwritten and
                                                                                            ' compared with the stored detected value.
                                                                                            If blTrovatoUUID Then
                                                                                                If UUIDPrec = GUID_NULLO And UUID <> GUID_NULLO Then
                                                                                                    QTesto = QTesto + "   UUID = '" + FormattaStringaPerQuerySQL(UUID.ToString()) + "',"
                                                                                                    blVariato = True
                                                                                                End If
                                                                                                QTesto = QTesto + "   UUIDRilevato = '" + FormattaStringaPerQuerySQL(UUID.ToString()) + "',"
                                                                                                If UUIDRilevatoPrec <> UUID Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            ' Manufacturer and model descriptions are written as
                                                                                            ' sent, without the extra Trim that some other
                                                                                            ' string fields get, and compared case-sensitively.
                                                                                            If blTrovatoDescrizioneProduttoreRilevata Then
                                                                                                QTesto = QTesto + "   DescrizioneProduttoreRilevata = '" + FormattaStringaPerQuerySQL(DescrizioneProduttoreRilevata.ToString()) + "',"
                                                                                                If strDescrizioneProduttoreRilevataPrec.Trim() <> DescrizioneProduttoreRilevata.ToString().Trim() Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            If blTrovatoDescrizioneModelloRilevata Then
                                                                                                QTesto = QTesto + "   DescrizioneModelloRilevata = '" + FormattaStringaPerQuerySQL(DescrizioneModelloRilevata.ToString()) + "',"
                                                                                                If strDescrizioneModelloRilevataPrec.Trim() <> DescrizioneModelloRilevata.ToString().Trim() Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            ' IMEI, IMEI2, PUK, PIN and MSISDN are overwritten
                                                                                            ' whenever present, and each difference sets
                                                                                            ' blVariato.
                                                                                            If blTrovatoIMEI Then
                                                                                                QTesto = QTesto + "   IMEI = '" + FormattaStringaPerQuerySQL(IMEI.ToString()) + "',"
                                                                                                If strIMEIPrec.Trim() <> IMEI.ToString().Trim() Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            If blTrovatoIMEI2 Then
                                                                                                QTesto = QTesto + "   IMEI2 = '" + FormattaStringaPerQuerySQL(IMEI2.ToString()) + "',"
                                                                                                If strIMEI2Prec.Trim() <> IMEI2.ToString().Trim() Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            If blTrovatoPUK Then
                                                                                                QTesto = QTesto + "   PUK = '" + FormattaStringaPerQuerySQL(PUK.ToString()) + "',"
                                                                                                If strPUKPrec.Trim() <> PUK.ToString().Trim() Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            If blTrovatoPIN Then
                                                                                                QTesto = QTesto + "   PIN = '" + FormattaStringaPerQuerySQL(PIN.ToString()) + "',"
                                                                                                If strPINPrec.Trim() <> PIN.ToString().Trim() Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            If blTrovatoMSISDN Then
                                                                                                QTesto = QTesto + "   MSISDN = '" + FormattaStringaPerQuerySQL(MSISDN.ToString()) + "',"
                                                                                                If strMSISDNPrec.Trim() <> MSISDN.ToString().Trim() Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            ' Note is written and compared the same way. It has
                                                                                            ' no change-log detail row below.
                                                                                            If blTrovatoNote Then
                                                                                                QTesto = QTesto + "   Note = '" + FormattaStringaPerQuerySQL(Note.ToString()) + "',"
                                                                                                If strNotePrec.Trim() <> Note.ToString().Trim() Then
                                                                                                    blVariato = True
                                                                                                End If
                                                                                            End If
                                                                                            ' The fixed tail runs on every update, so the
                                                                                            ' modifier and the timestamps change even when no
                                                                                            ' field differs.
                                                                                            QTesto = QTesto + "   SIDOperatoreModifica = " + BinaryToSQLString(SIDOperatoreCollegato) + ","
                                                                                            QTesto = QTesto + "   DataUltimoAggiornamentoAutomatico = " + TimeToSQLString(DataOraCorrente) + ","
                                                                                            QTesto = QTesto + "   DataModifica = " + TimeToSQLString(DataOraCorrente)
                                                                                            ' Targets the row by the organization and id just
                                                                                            ' read, not by the key used to find it.
                                                                                            QTesto = QTesto + " where SIDOrganizzazione = '" + GUIDOrganizzazioneEsistente.ToString + "'"
                                                                                            QTesto = QTesto + "   and SIDHardware = '" + GUIDHardwareEsistente.ToString + "'"
                                                                                            SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                            SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                            NumeroCorrente = 17
                                                                                            Try
                                                                                                ' Step 17. A failure rolls back with -1 before any
                                                                                                ' list block is written.
                                                                                                SQLDBCCursore.ExecuteNonQuery()
                                                                                            Catch exAggiornaHardware As Exception
                                                                                                CiSonoErrori = True
                                                                                                StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exAggiornaHardware.Message
                                                                                                ncPipe.Send(StringaErrore.ToString)
                                                                                            End Try

                                                                                            If Not CiSonoErrori Then
                                                                                                ' The same block writers as the insert path, now
                                                                                                ' given the existing organization and hardware ids.
                                                                                                If Tran_ScriviBloccoXMLServiziInOggettoHardware(SQLDbConnection, SQLDbTransaction, StringaErrore, SIDOperatoreCollegato, DataOraCorrente, GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, XMLBloccoServiziInstallati) Then
                                                                                                    If Tran_ScriviBloccoXMLComponentiSoftwareInOggettoHardware(SQLDbConnection, SQLDbTransaction, StringaErrore, SIDOperatoreCollegato, DataOraCorrente, GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, XMLBloccoComponentiSoftwareInstallati) Then
                                                                                                        If Tran_ScriviBloccoXMLComponentiHardwareInOggettoHardware(SQLDbConnection, SQLDbTransaction, StringaErrore, SIDOperatoreCollegato, DataOraCorrente, GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, XMLBloccoComponentiHardwareInstallati) Then
                                                                                                            If Tran_ScriviBloccoXMLInterfacceInOggettoHardware(SQLDbConnection, SQLDbTransaction, StringaErrore, SIDOperatoreCollegato, DataOraCorrente, GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, XMLBloccoInterfacce) Then
                                                                                                                If Tran_ScriviBloccoXMLAmministratoriLocaliInOggettoHardware(SQLDbConnection, SQLDbTransaction, StringaErrore, SIDOperatoreCollegato, DataOraCorrente, GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, XMLBloccoAmministratoriLocali) Then
                                                                                                                    If Tran_ScriviBloccoXMLProfiliLocaliInOggettoHardware(SQLDbConnection, SQLDbTransaction, StringaErrore, SIDOperatoreCollegato, DataOraCorrente, GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, XMLBloccoProfiliLocali) Then
                                                                                                                        If Tran_ScriviBloccoXMLDischiFisiciInOggettoHardware(SQLDbConnection, SQLDbTransaction, StringaErrore, SIDOperatoreCollegato, DataOraCorrente, GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, XMLBloccoDischiFisici) Then
                                                                                                                            If Tran_ScriviBloccoXMLDischiLogiciInOggettoHardware(SQLDbConnection, SQLDbTransaction, StringaErrore, SIDOperatoreCollegato, DataOraCorrente, GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, XMLBloccoDischiLogici) Then
                                                                                                                                ' Unchanged rows and organizations without logging
                                                                                                                                ' commit straight away with 2.
                                                                                                                                If blVariato Then
                                                                                                                                    ' With logging enabled, the log may be written only
                                                                                                                                    ' on the modification server. Elsewhere the whole
                                                                                                                                    ' update is discarded with -56.
                                                                                                                                    If blAttivaLogHardware Then
                                                                                                                                        'il log delle modifiche si scrive solo sul server di modifica dell'hardware
                                                                                                                                        If UCase(strHardwareServerModifica.Trim()) = UCase(strSQL_NomeServerCorrente.Trim()) Then
                                                                                                                                            ' For example, a stored 41 becomes 42. The header
                                                                                                                                            ' row and every detail row below use 42.
                                                                                                                                            UltimoProgressivoModifica = UltimoProgressivoModifica + 1
                                                                                                                                            ' The header row is written once for any logged
                                                                                                                                            ' change. If only SerialNumber2, IMEI2 or Note
                                                                                                                                            ' changed, no detail row follows it.
                                                                                                                                            QTesto = " insert into HardwareLogModifiche"
                                                                                                                                            QTesto = QTesto + " (SIDOrganizzazione, SIDHardware, ProgressivoModifica,"
                                                                                                                                            QTesto = QTesto + " DataModifica, SIDOperatoreModifica)"
                                                                                                                                            QTesto = QTesto + " values('" + GUIDOrganizzazioneEsistente.ToString + "',"
                                                                                                                                            QTesto = QTesto + " '" + GUIDHardwareEsistente.ToString + "',"
                                                                                                                                            QTesto = QTesto + CStr(UltimoProgressivoModifica) + ","
                                                                                                                                            QTesto = QTesto + TimeToSQLString(DataOraCorrente) + ","
                                                                                                                                            QTesto = QTesto + BinaryToSQLString(SIDOperatoreCollegato) + ")"
                                                                                                                                            SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                            SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                            NumeroCorrente = 18
                                                                                                                                            Try
                                                                                                                                                ' Step 18. A failure sets CiSonoErrori and skips all
                                                                                                                                                ' the detail rows.
                                                                                                                                                SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                            Catch exInserisceLogModifica As Exception
                                                                                                                                                CiSonoErrori = True
                                                                                                                                                StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exInserisceLogModifica.Message
                                                                                                                                                ncPipe.Send(StringaErrore.ToString)
                                                                                                                                            End Try

                                                                                                                                            If Not CiSonoErrori Then
                                                                                                                                                'scrittura del dettaglio dei campi modificati
                                                                                                                                                CiSonoErroriLog = False
                                                                                                                                                ' The detail check compares after Trim only, without
                                                                                                                                                ' upper-casing, so it can log a case-only difference
                                                                                                                                                ' that did not set blVariato by itself.
                                                                                                                                                If blTrovatoNomeNetBIOS And Not (Trim(strNomeNetBIOSPrec) = Trim(NomeNetBIOS.ToString())) Then
                                                                                                                                                    QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoNomeNetBIOS, strNomeNetBIOSPrec, NomeNetBIOS.ToString())
                                                                                                                                                    SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                    SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                    NumeroCorrente = 19
                                                                                                                                                    Try
                                                                                                                                                        SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                    Catch exScriviLog As Exception
                                                                                                                                                        CiSonoErroriLog = True
                                                                                                                                                        StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                        ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                    End Try
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' The domain detail uses the same upper-case
                                                                                                                                                    ' comparison as the change test, so the two always
                                                                                                                                                    ' agree for this field.
                                                                                                                                                    If blTrovatoDominioWorkgroup And Not (Trim(UCase(strDominioWorkgroupPrec.ToString())) = Trim(UCase(DominioWorkgroup.ToString()))) Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoDominioWorkgroup, strDominioWorkgroupPrec, DominioWorkgroup.ToString())
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 20
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' StringaModificaHardwareTesto returns the insert
                                                                                                                                                    ' text for one detail row: ids, sequence number,
                                                                                                                                                    ' field code, and old and new values.
                                                                                                                                                    If blTrovatoNomeSistemaOperativo And Not (Trim(strNomeSistemaOperativoPrec) = Trim(NomeSistemaOperativo.ToString())) Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoNomeSistemaOperativo, strNomeSistemaOperativoPrec, NomeSistemaOperativo)
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 21
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' The OS version detail is written when the trimmed
                                                                                                                                                    ' values differ, with a case-sensitive comparison.
                                                                                                                                                    If blTrovatoVersioneSistemaOperativo And Not (Trim(strVersioneSistemaOperativoPrec) = Trim(VersioneSistemaOperativo.ToString())) Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoVersioneSistemaOperativo, strVersioneSistemaOperativoPrec, VersioneSistemaOperativo)
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 22
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' Service pack detail, with the same comparison as
                                                                                                                                                    ' the change test above.
                                                                                                                                                    If blTrovatoServicePackSistemaOperativo And Not (Trim(strServicePackSistemaOperativoPrec) = Trim(ServicePackSistemaOperativo.ToString())) Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoServicePackSistemaOperativo, strServicePackSistemaOperativoPrec, ServicePackSistemaOperativo)
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 23
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' Language detail, with the same comparison as the
                                                                                                                                                    ' change test above.
                                                                                                                                                    If blTrovatoLinguaSistemaOperativo And Not (Trim(strLinguaSistemaOperativoPrec) = Trim(LinguaSistemaOperativo.ToString())) Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoLinguaSistemaOperativo, strLinguaSistemaOperativoPrec, LinguaSistemaOperativo)
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 24
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' Numbers are logged as their text. For example,
                                                                                                                                                    ' "8589934592" becomes "17179869184".
                                                                                                                                                    If blTrovatoRAM And lngRAMPrec <> RAM Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoRAM, lngRAMPrec.ToString(), RAM.ToString())
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 25
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' CPU type detail, compared after Trim,
                                                                                                                                                    ' case-sensitive.
                                                                                                                                                    If blTrovatoTipoCPU And Not (Trim(strTipoCPUPrec) = Trim(TipoCPU.ToString())) Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoTipoCPU, strTipoCPUPrec, TipoCPU)
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 26
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' CPU counts and speed are logged as text, and only
                                                                                                                                                    ' when the numbers differ.
                                                                                                                                                    If blTrovatoNumeroCPU And shNumeroCPUPrec <> NumeroCPU Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoNumeroCPU, shNumeroCPUPrec.ToString(), NumeroCPU.ToString())
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 27
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' Core count detail, logged as its text form.
                                                                                                                                                    If blTrovatoNumeroCore And shNumeroCorePrec <> NumeroCore Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoNumeroCore, shNumeroCorePrec.ToString(), NumeroCore.ToString())
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 28
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' Virtual CPU count detail, logged as its text form.
                                                                                                                                                    If blTrovatoNumeroVCPU And shNumeroVCPUPrec <> NumeroVCPU Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoNumeroVCPU, shNumeroVCPUPrec.ToString(), NumeroVCPU.ToString())
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 29
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' CPU speed detail, logged as its text form.
                                                                                                                                                    If blTrovatoVelocitàCPU And shVelocitàCPUPrec <> VelocitàCPU Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoVelocitàCPU, shVelocitàCPUPrec.ToString(), VelocitàCPU.ToString())
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 30
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' Logs the detected serial, compared in upper case.
                                                                                                                                                    ' In the example "ABC" and "XYZ", the old detected
                                                                                                                                                    ' value and "XYZ" are recorded.
                                                                                                                                                    If blTrovatoSerialNumber And Not (Trim(UCase(strSerialNumberRilevatoPrec.ToString())) = Trim(UCase(SerialNumber.ToString()))) Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoSerialNumberRilevato, strSerialNumberRilevatoPrec, SerialNumber)
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 31
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' BIOS version is logged trimmed on both sides.
                                                                                                                                                    If blTrovatoVersioneBIOS And Not (VersioneBIOSPrec.ToString().Trim() = VersioneBIOS.ToString().Trim()) Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoVersioneBIOS, VersioneBIOSPrec.ToString().Trim(), VersioneBIOS.ToString().Trim())
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 32
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' DataBIOS uses StringaModificaHardwareData, the
                                                                                                                                                    ' date counterpart of the text helper.
                                                                                                                                                    If blTrovatoDataBIOS And DataBIOSPrec <> DataBIOS Then
                                                                                                                                                        QTesto = StringaModificaHardwareData(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoDataBIOS, DataBIOSPrec, DataBIOS)
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 33
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' Logs the detected Matricola, compared in upper
                                                                                                                                                    ' case.
                                                                                                                                                    If blTrovatoMatricola And Not (Trim(UCase(strMatricolaRilevataPrec.ToString())) = Trim(UCase(Matricola.ToString()))) Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoMatricolaRilevata, strMatricolaRilevataPrec, Matricola)
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 34
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' Logs the detected UUID as text whenever it differs
                                                                                                                                                    ' from the stored detected UUID.
                                                                                                                                                    If blTrovatoUUID And UUIDRilevatoPrec <> UUID Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoUUIDRilevato, UUIDRilevatoPrec.ToString(), UUID.ToString())
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 35
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' The kept serial is logged only in the same
                                                                                                                                                    ' fill-once case that wrote it.
                                                                                                                                                    If blTrovatoSerialNumber And Trim(UCase(strSerialNumberPrec.ToString())) = "" And Not (Trim(SerialNumber.ToString()) = "") Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoSerialNumber, strSerialNumberPrec, SerialNumber)
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 36
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' The kept Matricola is logged only when it was
                                                                                                                                                    ' filled from blank.
                                                                                                                                                    If blTrovatoMatricola And Trim(UCase(strMatricolaPrec.ToString())) = "" And Not (Trim(Matricola.ToString()) = "") Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoMatricola, strMatricolaPrec, Matricola)
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 37
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' The kept UUID is logged only when it was filled
                                                                                                                                                    ' from GUID_NULLO.
                                                                                                                                                    If blTrovatoUUID And UUIDPrec = GUID_NULLO And UUID <> GUID_NULLO Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoUUID, UUIDPrec.ToString(), UUID.ToString())
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 38
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' Manufacturer and model details are compared after
                                                                                                                                                    ' Trim, case-sensitive.
                                                                                                                                                    If blTrovatoDescrizioneProduttoreRilevata And Not (Trim(strDescrizioneProduttoreRilevataPrec) = Trim(DescrizioneProduttoreRilevata.ToString())) Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoDescrizioneProduttoreRilevata, strDescrizioneProduttoreRilevataPrec, DescrizioneProduttoreRilevata)
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 39
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' Model detail, with the same rule as the
                                                                                                                                                    ' manufacturer detail.
                                                                                                                                                    If blTrovatoDescrizioneModelloRilevata And Not (Trim(strDescrizioneModelloRilevataPrec) = Trim(DescrizioneModelloRilevata.ToString())) Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoDescrizioneModelloRilevata, strDescrizioneModelloRilevataPrec, DescrizioneModelloRilevata)
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 40
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' Phone identifier details: IMEI here, then PUK, PIN
                                                                                                                                                    ' and MSISDN. IMEI2 gets no detail row.
                                                                                                                                                    If blTrovatoIMEI And Not (Trim(strIMEIPrec) = Trim(IMEI.ToString())) Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoIMEI, strIMEIPrec, IMEI)
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 41
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' PUK detail, compared after Trim, case-sensitive.
                                                                                                                                                    If blTrovatoPUK And Not (strPUKPrec.Trim() = PUK.ToString().Trim()) Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoPUK, strPUKPrec, PUK)
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 42
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' PIN detail, compared after Trim, case-sensitive.
                                                                                                                                                    If blTrovatoPIN And Not (strPINPrec.Trim() = PIN.ToString().Trim()) Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoPIN, strPINPrec, PIN)
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 43
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    ' MSISDN detail, compared after Trim,
                                                                                                                                                    ' case-sensitive.
                                                                                                                                                    If blTrovatoMSISDN And Not (Trim(strMSISDNPrec) = Trim(MSISDN.ToString())) Then
                                                                                                                                                        QTesto = StringaModificaHardwareTesto(GUIDOrganizzazioneEsistente, GUIDHardwareEsistente, UltimoProgressivoModifica, CodiceCampoModificatoInHardware.CampoMSISDN, strMSISDNPrec, MSISDN)
                                                                                                                                                        SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                        SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                        NumeroCorrente = 44
                                                                                                                                                        Try
                                                                                                                                                            SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                        Catch exScriviLog As Exception
                                                                                                                                                            CiSonoErroriLog = True
                                                                                                                                                            StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exScriviLog.Message
                                                                                                                                                            ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                ' The new sequence number is written back last, so
                                                                                                                                                ' the next logged update continues from it.
                                                                                                                                                If Not CiSonoErroriLog Then
                                                                                                                                                    'aggiorno l'ultimo progressivo di modifica
                                                                                                                                                    QTesto = "update Hardware"
                                                                                                                                                    QTesto = QTesto + " set UltimoProgressivoModifica = " + CStr(UltimoProgressivoModifica)
                                                                                                                                                    QTesto = QTesto + " where SIDOrganizzazione = '" + GUIDOrganizzazioneEsistente.ToString + "'"
                                                                                                                                                    QTesto = QTesto + "   and SIDHardware = '" + GUIDHardwareEsistente.ToString + "'"
                                                                                                                                                    SQLDBCCursore = New SqlCommand(QTesto, SQLDbConnection)
                                                                                                                                                    SQLDBCCursore.Transaction = SQLDbTransaction
                                                                                                                                                    NumeroCorrente = 45
                                                                                                                                                    Try
                                                                                                                                                        ' Step 45. A failure rolls back the update, the
                                                                                                                                                        ' blocks and all log rows with -1.
                                                                                                                                                        SQLDBCCursore.ExecuteNonQuery()
                                                                                                                                                    Catch exAggiornaProgressivo As Exception
                                                                                                                                                        CiSonoErrori = True
                                                                                                                                                        StringaErrore = "[" + ProceduraCorrente.ToString + " - " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exAggiornaProgressivo.Message
                                                                                                                                                        ncPipe.Send(StringaErrore.ToString)
                                                                                                                                                    End Try

                                                                                                                                                    If Not CiSonoErrori Then
                                                                                                                                                        ' Commit of a logged update reports 2, the same code
                                                                                                                                                        ' as an unlogged one.
                                                                                                                                                        SQLDbTransaction.Commit()
                                                                                                                                                        Ritorno = 2
                                                                                                                                                    Else
                                                                                                                                                        SQLDbTransaction.Rollback()
                                                                                                                                                        Ritorno = -1
                                                                                                                                                    End If
                                                                                                                                                Else
                                                                                                                                                    ' One failed detail row undoes the whole update with
                                                                                                                                                    ' -1.
                                                                                                                                                    SQLDbTransaction.Rollback()
                                                                                                                                                    Ritorno = -1
                                                                                                                                                End If
                                                                                                                                            Else
                                                                                                                                                SQLDbTransaction.Rollback()
                                                                                                                                                Ritorno = -1
                                                                                                                                            End If
                                                                                                                                        Else
                                                                                                                                            ' Logging is on but this is not the modification
                                                                                                                                            ' server, so the update is discarded.
                                                                                                                                            SQLDbTransaction.Rollback()
                                                                                                                                            Ritorno = -56
                                                                                                                                        End If
                                                                                                                                    Else
                                                                                                                                        ' Logging disabled: the change is committed without
                                                                                                                                        ' log rows.
                                                                                                                                        SQLDbTransaction.Commit()
                                                                                                                                        Ritorno = 2
                                                                                                                                    End If
                                                                                                                                Else
                                                                                                                                    ' Nothing compared differed, so there is no log and
                                                                                                                                    ' the row and blocks are committed.
                                                                                                                                    SQLDbTransaction.Commit()
                                                                                                                                    Ritorno = 2
                                                                                                                                End If
                                                                                                                            Else
                                                                                                                                ' A block writer returned False, so the update of
                                                                                                                                ' Hardware and any earlier blocks are undone with
                                                                                                                                ' -1.
                                                                                                                                SQLDbTransaction.Rollback()
                                                                                                                                Ritorno = -1
                                                                                                                            End If
                                                                                                                        Else
                                                                                                                            SQLDbTransaction.Rollback()
                                                                                                                            Ritorno = -1
                                                                                                                        End If
                                                                                                                    Else
                                                                                                                        SQLDbTransaction.Rollback()
                                                                                                                        Ritorno = -1
                                                                                                                    End If
                                                                                                                Else
                                                                                                                    SQLDbTransaction.Rollback()
                                                                                                                    Ritorno = -1
                                                                                                                End If
                                                                                                            Else
                                                                                                                SQLDbTransaction.Rollback()
                                                                                                                Ritorno = -1
                                                                                                            End If
                                                                                                        Else
                                                                                                            SQLDbTransaction.Rollback()
                                                                                                            Ritorno = -1
                                                                                                        End If
                                                                                                    Else
                                                                                                        SQLDbTransaction.Rollback()
                                                                                                        Ritorno = -1
                                                                                                    End If
                                                                                                Else
                                                                                                    SQLDbTransaction.Rollback()
                                                                                                    Ritorno = -1
                                                                                                End If
                                                                                            Else
                                                                                                SQLDbTransaction.Rollback()
                                                                                                Ritorno = -1
                                                                                            End If
                                                                                        Else
                                                                                            'oggetto hardware non trovato
                                                                                            SQLDbTransaction.Rollback()
                                                                                            ' Neither the approval link nor the alternate key
                                                                                            ' found a Hardware row, so the request rolls back
                                                                                            ' with -8.
                                                                                            Ritorno = -8
                                                                                        End If
                                                                                    Else
                                                                                        SQLDbTransaction.Rollback()
                                                                                        ' Step 16 failed, so the row was not read.
                                                                                        Ritorno = -1
                                                                                    End If
                                                                                End If
                                                                            Else
                                                                                SQLDbTransaction.Rollback()
                                                                                Ritorno = -1
                                                                            End If
                                                                        Else
                                                                            ' Step 12 failed, so there is no decision and
                                                                            ' nothing is written.
                                                                            SQLDbTransaction.Rollback()
                                                                            Ritorno = -1
                                                                        End If
                                                                    ElseIf Not CiSonoErrori Then
                                                                        ' Non-positive approval without errors: -171, -172,
                                                                        ' -175 or -176 stay in Ritorno, and any approval-row
                                                                        ' write is kept.
                                                                        SQLDbTransaction.Commit()
                                                                    Else
                                                                        ' An error during the approval steps undoes any
                                                                        ' approval-row write.
                                                                        SQLDbTransaction.Rollback()
                                                                    End If

                                                                Else
                                                                    'connettore non trovato
                                                                    SQLDbTransaction.Rollback()
                                                                    ' No connector row matched both the GUID and the
                                                                    ' server name.
                                                                    Ritorno = -143
                                                                End If

                                                            Else
                                                                SQLDbTransaction.Rollback()
                                                                ' Step 8 failed.
                                                                Ritorno = -1
                                                            End If

                                                        Else
                                                            SQLDbTransaction.Rollback()
                                                            ' The home server is neither the current server nor
                                                            ' blank.
                                                            Ritorno = -148
                                                        End If

                                                    Else
                                                        SQLDbTransaction.Rollback()
                                                        ' The organization limit did not match the stored
                                                        ' organization.
                                                        Ritorno = -147
                                                    End If

                                                Else
                                                    SQLDbTransaction.Rollback()
                                                    ' Step 7 failed.
                                                    Ritorno = -1
                                                End If

                                            Else
                                                'DB in aggiornamento
                                                SQLDbTransaction.Rollback()
                                                ' The Configurazione flag is True or missing.
                                                Ritorno = -4
                                            End If

                                        Else
                                            SQLDbTransaction.Rollback()
                                            ' Step 6 failed.
                                            Ritorno = -1
                                        End If

                                    Else
                                        'limiti temporali di utilizzo superati
                                        SQLDbTransaction.Rollback()
                                        ' The first date check returned an unexpected value.
                                        Ritorno = -3
                                    End If

                                Else
                                    SQLDbTransaction.Rollback()
                                    ' Step 5 threw.
                                    Ritorno = -1
                                End If
                            Else
                                SQLDbTransaction.Rollback()
                                ' Step 4 failed to build the command.
                                Ritorno = -1
                            End If

                        Else
                            SQLDbTransaction.Rollback()
                            ' Step 3 failed to read the server and login.
                            Ritorno = -1
                        End If
                    Else
                        'blocco ObjectHeader mancante: la transazione non è ancora aperta
                        Ritorno = -255
                    End If
                Else
                    ' FirstChild threw, and no transaction is open yet.
                    Ritorno = -1
                End If
            Else
                ' Parsing failed at step 1, before any connection.
                Ritorno = -1
            End If

        Catch exGenerale As Exception
            ' The "0000 - LP:" prefix marks an uncaught exception. The following number is the
            ' last step reached, for example "LP: 0016" for a failure while reading the Hardware
            ' row.
            StringaErrore = "[" + ProceduraCorrente.ToString + " - 0000 - LP: " + Right("0000" + NumeroCorrente.ToString, 4) + "] - " + exGenerale.Message
            ncPipe.Send(StringaErrore.ToString)
            ' An open reader is closed first, because rolling back while it is open on the
            ' connection would fail.
            If Not SQLDRCursore Is Nothing AndAlso Not SQLDRCursore.IsClosed Then SQLDRCursore.Close()
            ' Rolls back whenever a transaction was started, even one already ended by an earlier
            ' Commit or Rollback.
            If SQLDbTransaction IsNot Nothing Then
                SQLDbTransaction.Rollback()
            End If
            Ritorno = -1
        Finally
            ' Disposed in every case, since the connection is only created after the header is
            ' found.
            If SQLDbConnection IsNot Nothing Then
                SQLDbConnection.Dispose()
            End If
        End Try

    End Sub

#End Region

End Class
