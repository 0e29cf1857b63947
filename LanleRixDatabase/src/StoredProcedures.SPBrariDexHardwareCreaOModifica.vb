Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports System.Xml
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures


#Region "BrariDexHardwareCreaOModifica"

    ''' <summary>
    ''' Ritorno and StringaErrore are the output parameters the caller reads; every other parameter
    ''' is input. SwTestaDirittiEsecuzione set to True ends the call at once with Ritorno 1.
    ''' GUIDConnettore and NomeServerConnettore select the AggiornamentoConnettori row.
    ''' SIDOrganizzazioneLimite, DominioWorkGroupLimite and UniquenessType feed both the uniqueness
    ''' filter and dbo.LX006. SwCreaMacchineNuoveInCarico and LimiteMacchineNuoveInCarico are only
    ''' forwarded to dbo.LX006. MainXMLObject must hold a document whose root element contains the
    ''' object header and the optional list sections.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPBrariDexHardwareCreaOModifica( _
                        <Out()> ByRef Ritorno As SqlInt32, _
                        <Out()> ByRef StringaErrore As SqlString, _
                        ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
                        ByVal GUIDConnettore As SqlGuid, _
                        ByVal NomeServerConnettore As SqlString, _
                        ByVal SIDOrganizzazioneLimite As SqlGuid, _
                        ByVal SwCreaMacchineNuoveInCarico As SqlBoolean, _
                        ByVal LimiteMacchineNuoveInCarico As SqlInt16, _
                        ByVal DominioWorkGroupLimite As SqlString, _
                        ByVal UniquenessType As SqlInt16, _
                        ByVal MainXMLObject As SqlXml _
                    )

        ' TSP.ToString is the procedure name that starts every error message built below, so each
        ' message can be traced to this procedure whichever step produced it.
        Dim TSP As TipoProcedura = TipoProcedura.SPBrariDexHardwareCreaOModifica
        ' The LX005 stored procedure is executed twice with the same day and month values: once
        ' before configuration is read and once right after a new Hardware row is inserted. Both
        ' outputs must equal the year-derived value, or the procedure stops with -3.
        Dim StoredProc As String = "LX005"

        ' These hold the day- and month-derived integers passed to LX005 as @I_P01 and @I_P02.
        ' Both come from MomentoCorrente, so the values sent on the second LX005 call are the same
        ' as those sent on the first.
        Dim GiornoInteroDelProcessoCorrente As Int32
        Dim MeseInteroDelProcessoCorrente As Int32
        ' This is captured once, at the start. Every timestamp written afterwards (approval
        ' contact times, creation and modification dates, automatic-update date, log rows) and
        ' every LX005 value comes from this single instant, so all rows written in one call carry
        ' the same time.
        Dim MomentoCorrente As DateTime
        ' The connection is only created inside the header branch, so the Finally block disposes
        ' it only when it was assigned.
        Dim Cn As SqlConnection
        ' One command variable serves every statement. Each step replaces it with a new SqlCommand
        ' and assigns MyTransaction again. Any new statement must do the same, because SqlClient
        ' refuses to run a command without its Transaction set while the connection has a pending
        ' local transaction.
        Dim LocalidCommand As SqlCommand = Nothing
        ' One reader variable is reused for every query. Each reader is closed before the next
        ' command runs, because the connection cannot execute another command while a reader is
        ' open on it. The outer handler closes only a reader that an exception left open.
        Dim Mydrd As SqlDataReader = Nothing
        ' This is the single local transaction that every command joins. Each normal exit path
        ' after it is begun ends in exactly one Commit or one Rollback chosen by the nested
        ' checks.
        Dim MyTransaction As SqlTransaction
        ' The pipe is obtained once at entry and used in every catch block, so each failure
        ' message reaches the client session as well as StringaErrore.
        Dim PipeMessaggi As SqlPipe = SqlContext.Pipe
        ' This step counter is set just before each guarded operation, from 1 (XML parsing) up to
        ' 45 (storing the change counter). The inner handlers pad it to four digits in
        ' StringaErrore. The outer handler reports the last value reached, so a crash while
        ' reading the Hardware row reports step 16.
        Dim NumeroCampoInErrore As Short = 0
        ' PRM, PRM2 and PRM3 are rebound to the new command object on each LX005 call. Only PRM3
        ' is read back, after ExecuteNonQuery, because it is the output parameter.
        Dim PRM As SqlParameter
        Dim PRM2 As SqlParameter
        Dim PRM3 As SqlParameter
        Dim NomeParametro As String = ""
        ' Holds the text of each statement in turn. The Hardware update text is built fragment by
        ' fragment in this variable, so its contents at any point depend on which header
        ' attributes were found.
        Dim StringaSQL As String = ""
        ' Column index used with the data readers. It is reset to 0 before each row and
        ' incremented after each Get call, so the Get calls must follow the exact column order of
        ' the matching select list.
        Dim LL As Integer
        ' Receives the LX005 output value, which is checked against the year-derived number after
        ' each call.
        Dim NUMEROPRENOTAZIONE As Int32

        ' Parsed form of MainXMLObject. It is only read: its sections are handed on as nodes and
        ' the header's OuterXml is passed to dbo.LX006.
        Dim xmlDOM As XmlDocument
        ' The root node, whose direct children are scanned for the known section names.
        Dim FirstNode As XmlNode
        Dim ChildNode As XmlNode
        ' The object header section. It is the only section the procedure requires: without it the
        ' call ends with -255 and no connection is opened.
        Dim DumpObjectHeader As XmlNode
        ' These list sections stay Nothing when the document does not contain them. They are
        ' passed on unchanged to the block writers in both the insert and the update path.
        Dim ComponentiSoftware As XmlNode
        Dim ComponentiHardware As XmlNode
        Dim Interfacce As XmlNode
        Dim AmministratoriLocali As XmlNode
        Dim ProfiliLocali As XmlNode
        Dim DischiFisici As XmlNode
        Dim DischiLogici As XmlNode
        Dim Servizi As XmlNode

        ' Shared failure flag for the main chain. Each guarded step sets it in its catch block.
        ' From then on each following If test fails, and the path ends in a rollback with -1, or
        ' in -1 alone before the transaction exists.
        Dim SwErroreInTransazione As Boolean
        ' Separate failure flag for the change-log detail rows. Once it is set, the remaining
        ' detail inserts are skipped and the whole transaction is rolled back with -1.
        Dim SwErroreInLogModifiche As Boolean = False
        ' Starts as True so that a Configurazione table with no row blocks the procedure with -4,
        ' the same outcome as an explicit True.
        Dim InAggiornamento As Boolean = True
        ' Filled from Organizzazioni.AttivaLogHardware. It stays False when no organization row is
        ' read, so no change log is written in that case.
        Dim SwGeneraLogModifiche As Boolean
        ' Set during the Hardware update whenever a compared field differs from the stored value.
        ' It decides whether the change-log logic runs at all.
        Dim SwGeneraModifica As Boolean = False
        ' Connector flags from AggiornamentoConnettori: whether the connector manages hardware
        ' objects, whether clients need approval, and the combined result deciding whether the
        ' record is handed to dbo.LX006.
        Dim SwManageHardwareObjects As Boolean = False
        Dim SwApprovazioneClientRichiesta As Boolean = False
        Dim SwHardwareAffidatoAConnettore As Boolean = False

        ' Upper-cased, trimmed @@servername. It is compared with the organization's HomeServer and
        ' HardwareServerModifica, which are also upper-cased, so those matches ignore letter case.
        Dim NomeServerCorrente As String = ""
        Dim NomeOperatore As String = ""
        ' An 86-element byte buffer. It is replaced either by the SID returned for the original
        ' login or by the fixed fallback value, and is then written as the creation and
        ' modification operator, both on Hardware rows and on log rows.
        Dim SIDOperatore(85) As Byte
        ' HomeServer limits which server may process the organization. HardwareServerModifica
        ' limits which server may write change-log rows.
        Dim HomeServer As String = ""
        Dim HardwareServerModifica As String = ""
        ' The organization id read back from Organizzazioni. It is reset to GUID_NULLO before the
        ' query, so it doubles as a "row found" marker.
        Dim SIDProfiloOrganizzazioneLimite As Guid
        ' The connector GUID read back from AggiornamentoConnettori. It stays GUID_NULLO when no
        ' row matches, and the comparison with GUIDConnettore then fails with -143.
        Dim SIDConnettoreRondine As Guid
        ' Starts at GUID_NULLO. When connector approval is required, this value chooses between
        ' looking up an approval row and returning -175.
        Dim GUIDClientPresenteInRichiestaApprovazioneConnettore As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
        ' The client GUID read back from the approval table. It stays GUID_NULLO when no row
        ' exists, which sends control to the insert of a new approval request.
        Dim SIDClientPresenteInApprovazioneConnettoreRichiesta As Guid
        ' The approval time read from the approval row. DATA_DUMMY, used when the column is null,
        ' means the client has not yet been approved and produces -171.
        Dim DataOraApprovazioneConnettore As SqlDateTime
        ' These values are written as they stand into the approval rows, both when an approval row
        ' is refreshed and when a new one is inserted.
        Dim GUIDSoftwareClient As Guid = AAA_Funzioni_Visual_Basic.GUID_NULLO
        Dim VersioneSoftwareClient As String = ""
        Dim NoteApprovazione As String = ""
        ' The GUID generated for a record created in this call. It is used in the Hardware insert,
        ' the approval-row link and every block writer of the insert path.
        Dim SIDHardwareNuovo As Guid
        ' Organization of the existing Hardware row being updated. It is reset to GUID_NULLO
        ' before the lookup and tested afterwards to decide between updating and returning -8.
        Dim SIDOrganizzazioneCercata As Guid
        ' Identifies the Hardware row to update. It is read from the approval row when one exists;
        ' otherwise it is filled by the Hardware lookup that uses the uniqueness filter.
        Dim SIDHardwareCercato As Guid
        ' Last change number stored on the Hardware row. It is incremented by one for a new
        ' change-log entry and written back at the end.
        Dim ProgressivoModificaHardware As Int32
        ' Mail helper built on the same connection and transaction, so whatever it writes is
        ' committed or rolled back together with the new Hardware row.
        Dim SendMessages As OggettoMail

        ' This runs before the Try block. An exception raised by this conversion therefore reaches
        ' the caller directly and is not turned into a coded result by the outer handler.
        Dim UniquenessOggettoHardware As HardwareObjectUniquenessType = CType(CShort(UniquenessType), HardwareObjectUniquenessType)
        ' SQL text produced by StringaUniquenessOggettoHardware. It is appended after the FROM
        ' clause of the Hardware lookup when no SIDHardware is known from an approval row.
        Dim StringaInConnessioneBidirezionaleDaControllare As String = ""

        ' Exact attribute names searched for in the object header, including the accented
        ' VelocitàCPU. A header attribute spelled differently from these is treated as absent.
        Dim NomeAttributo_NomeNetBIOS As String = "NomeNetBIOS"
        Dim NomeAttributo_DataUltimaLogin As String = "DataUltimaLogin"
        Dim NomeAttributo_LoginUtente As String = "LoginUtente"
        Dim NomeAttributo_NomeUtente As String = "NomeUtente"
        Dim NomeAttributo_DominioWorkgroup As String = "DominioWorkgroup"
        Dim NomeAttributo_NomeSistemaOperativo As String = "NomeSistemaOperativo"
        Dim NomeAttributo_VersioneSistemaOperativo As String = "VersioneSistemaOperativo"
        Dim NomeAttributo_ServicePackSistemaOperativo As String = "ServicePackSistemaOperativo"
        Dim NomeAttributo_LinguaSistemaOperativo As String = "LinguaSistemaOperativo"
        Dim NomeAttributo_RAM As String = "RAM"
        Dim NomeAttributo_NumeroCPU As String = "NumeroCPU"
        Dim NomeAttributo_NumeroCore As String = "NumeroCore"
        Dim NomeAttributo_NumeroVCPU As String = "NumeroVCPU"
        Dim NomeAttributo_TipoCPU As String = "TipoCPU"
        Dim NomeAttributo_VelocitàCPU As String = "VelocitàCPU"
        Dim NomeAttributo_VersioneBIOS As String = "VersioneBIOS"
        Dim NomeAttributo_DataBIOS As String = "DataBIOS"
        Dim NomeAttributo_Matricola As String = "Matricola"
        Dim NomeAttributo_SerialNumber As String = "SerialNumber"
        Dim NomeAttributo_SerialNumber2 As String = "SerialNumber2"
        Dim NomeAttributo_UUID As String = "UUID"
        Dim NomeAttributo_DescrizioneProduttoreRilevata As String = "DescrizioneProduttoreRilevata"
        Dim NomeAttributo_DescrizioneModelloRilevata As String = "DescrizioneModelloRilevata"
        Dim NomeAttributo_IMEI As String = "IMEI"
        Dim NomeAttributo_IMEI2 As String = "IMEI2"
        Dim NomeAttributo_PUK As String = "PUK"
        Dim NomeAttributo_PIN As String = "PIN"
        Dim NomeAttributo_MSISDN As String = "MSISDN"
        Dim NomeAttributo_Note As String = "Note"

        ' Each flag records whether its attribute was found in the header. The update path writes
        ' a column only when its flag is set, so an absent attribute leaves the stored value
        ' untouched. The insert path ignores the flags and writes whatever value it holds.
        Dim Trova_ObjectHeader_NomeNetBIOS As Boolean = False
        Dim Trova_ObjectHeader_DataUltimaLogin As Boolean = False
        Dim Trova_ObjectHeader_LoginUtente As Boolean = False
        Dim Trova_ObjectHeader_NomeUtente As Boolean = False
        Dim Trova_ObjectHeader_DominioWorkgroup As Boolean = False
        Dim Trova_ObjectHeader_NomeSistemaOperativo As Boolean = False
        Dim Trova_ObjectHeader_VersioneSistemaOperativo As Boolean = False
        Dim Trova_ObjectHeader_ServicePackSistemaOperativo As Boolean = False
        Dim Trova_ObjectHeader_LinguaSistemaOperativo As Boolean = False
        Dim Trova_ObjectHeader_RAM As Boolean = False
        Dim Trova_ObjectHeader_NumeroCPU As Boolean = False
        Dim Trova_ObjectHeader_NumeroCore As Boolean = False
        Dim Trova_ObjectHeader_NumeroVCPU As Boolean = False
        Dim Trova_ObjectHeader_TipoCPU As Boolean = False
        Dim Trova_ObjectHeader_VelocitàCPU As Boolean = False
        Dim Trova_ObjectHeader_VersioneBIOS As Boolean = False
        Dim Trova_ObjectHeader_DataBIOS As Boolean = False
        Dim Trova_ObjectHeader_MatricolaRilevata As Boolean = False
        Dim Trova_ObjectHeader_SerialNumberRilevato As Boolean = False
        Dim Trova_ObjectHeader_SerialNumber2Rilevato As Boolean = False
        Dim Trova_ObjectHeader_UUIDRilevato As Boolean = False
        Dim Trova_ObjectHeader_DescrizioneProduttoreHardwareRilevata As Boolean = False
        Dim Trova_ObjectHeader_DescrizioneModelloHardwareRilevata As Boolean = False
        Dim Trova_ObjectHeader_IMEIRilevato As Boolean = False
        Dim Trova_ObjectHeader_IMEI2Rilevato As Boolean = False
        Dim Trova_ObjectHeader_PUKRilevato As Boolean = False
        Dim Trova_ObjectHeader_PINRilevato As Boolean = False
        Dim Trova_ObjectHeader_MSISDN As Boolean = False
        Dim Trova_ObjectHeader_Note As Boolean = False

        ' Defaults that remain when an attribute is absent from the header. A new record created
        ' from a header without RAM therefore stores RAM 0, and one without DataUltimaLogin stores
        ' DATA_DUMMY.
        Dim ValoreObjectHeader_NomeNetBIOS As SqlString = ""
        Dim ValoreObjectHeader_DataUltimaLogin As SqlDateTime = AAA_Funzioni_Visual_Basic.DATA_DUMMY
        Dim ValoreObjectHeader_LoginUtente As SqlString = ""
        Dim ValoreObjectHeader_NomeUtente As SqlString = ""
        Dim ValoreObjectHeader_DominioWorkgroup As SqlString = ""
        Dim ValoreObjectHeader_NomeSistemaOperativo As SqlString = ""
        Dim ValoreObjectHeader_VersioneSistemaOperativo As SqlString = ""
        Dim ValoreObjectHeader_ServicePackSistemaOperativo As SqlString = ""
        Dim ValoreObjectHeader_LinguaSistemaOperativo As SqlString = ""
        Dim ValoreObjectHeader_RAM As SqlInt64 = 0L
        Dim ValoreObjectHeader_NumeroCPU As SqlInt16 = 0S
        Dim ValoreObjectHeader_NumeroCore As SqlInt16 = 0S
        Dim ValoreObjectHeader_NumeroVCPU As SqlInt16 = 0S
        Dim ValoreObjectHeader_TipoCPU As SqlString = ""
        Dim ValoreObjectHeader_VelocitàCPU As SqlInt16 = 0S
        Dim ValoreObjectHeader_VersioneBIOS As SqlString = ""
        Dim ValoreObjectHeader_DataBIOS As SqlDateTime = AAA_Funzioni_Visual_Basic.DATA_DUMMY
        Dim ValoreObjectHeader_Matricola As SqlString = ""
        Dim ValoreObjectHeader_SerialNumber As SqlString = ""
        Dim ValoreObjectHeader_SerialNumber2 As SqlString = ""
        Dim ValoreObjectHeader_UUID As SqlGuid = AAA_Funzioni_Visual_Basic.GUID_NULLO
        Dim ValoreObjectHeader_DescrizioneProduttoreHardware As SqlString = ""
        Dim ValoreObjectHeader_DescrizioneModelloHardware As SqlString = ""
        Dim ValoreObjectHeader_IMEI As SqlString = ""
        Dim ValoreObjectHeader_IMEI2 As SqlString = ""
        Dim ValoreObjectHeader_PUK As SqlString = ""
        Dim ValoreObjectHeader_PIN As SqlString = ""
        Dim ValoreObjectHeader_MSISDN As SqlString = ""
        Dim ValoreObjectHeader_Note As SqlString = ""

        ' Values of the existing Hardware row, loaded before the update. They are compared with
        ' the header values to set SwGeneraModifica, and passed as the old values in the
        ' change-log detail rows.
        Dim NomeNetBIOSPrec As String = ""
        Dim NomeWorkgroupPrec As String = ""
        Dim NomeSistemaOperativoPrec As String = ""
        Dim VersioneSistemaOperativoPrec As String = ""
        Dim ServicePackSistemaOperativoPrec As String = ""
        Dim LinguaSistemaOperativoPrec As String = ""
        Dim RAMPrec As Int64
        Dim TipoCPUPrec As String = ""
        Dim NumeroCPUPrec As Int16
        Dim NumeroCorePrec As Int16
        Dim NumeroVCPUPrec As Int16
        Dim VelocitàCPUPrec As Int16
        Dim SerialNumberPrec As String = ""
        Dim SerialNumberRilevatoPrec As String = ""
        Dim SerialNumber2Prec As String = ""
        ' Unlike the other previous values this one is a SqlString, so its comparisons go through
        ' ToString before trimming.
        Dim VersioneBIOSPrec As SqlString = ""
        Dim DataBIOSPrec As SqlDateTime
        Dim MatricolaPrec As String = ""
        Dim MatricolaRilevataPrec As String = ""
        Dim UUIDPrec As Guid
        Dim UUIDRilevatoPrec As Guid
        Dim DescrizioneProduttoreRilevataPrec As String = ""
        Dim DescrizioneModelloRilevataPrec As String = ""
        Dim IMEIPrec As String = ""
        Dim IMEI2Prec As String = ""
        Dim PUKPrec As String = ""
        Dim PINPrec As String = ""
        Dim MSISDNPrec As String = ""
        Dim NotePrec As String = ""

        ' Everything below runs inside this Try. An exception not handled by an inner catch
        ' reaches the outer handler, which reports the last step number, rolls back any open
        ' transaction and returns -1.
        Try
            ' ----------------------------------------------------------------------------
            ' SE E' RICHIESTA UNA VERIFICA DEI DIRITTI DI ESECUZIONE, RESTITUISCI IL VALORE
            ' 1 AL CHIAMANTE (TEST PASSATO IN MODO POSITIVO), E TERMINA LO STORED PROCEDURE
            ' CORRENTE SENZA ALTRE OPERAZIONI
            ' ----------------------------------------------------------------------------
            If (SwTestaDirittiEsecuzione = True) Then
                StringaErrore = ""
                Ritorno = 1
                ' Exit Sub still runs the Finally block. Cn is still Nothing at this point, so no
                ' connection has been opened and nothing is disposed.
                Exit Sub
            End If

            ' Only one clock read is taken, so all derived values and timestamps in this call
            ' share the same instant even if the call crosses midnight.
            MomentoCorrente = DateTime.Now
            ' Multiplication binds tighter than Mod in Visual Basic, so this is (day ×
            ' MOLTIPLICATORE) Mod DIVISORE1. On the 15th of a month the value is 15 ×
            ' MOLTIPLICATORE reduced modulo DIVISORE1.
            GiornoInteroDelProcessoCorrente = DatePart(DateInterval.Day, MomentoCorrente) * MOLTIPLICATORE Mod DIVISORE1
            ' Evaluated the same way with DIVISORE2. In March the value is 3 × MOLTIPLICATORE
            ' reduced modulo DIVISORE2.
            MeseInteroDelProcessoCorrente = DatePart(DateInterval.Month, MomentoCorrente) * MOLTIPLICATORE Mod DIVISORE2

            ' ------------------------------------------------------------------------
            ' LEGGI DAL DOCUMENTO XML IN INPUT LO STREAM E LE INFORMAZIONI NECESSARIE
            ' ------------------------------------------------------------------------
            xmlDOM = New XmlDocument

            ' Step 1 covers both reading MainXMLObject.Value and parsing it. A null SqlXml throws
            ' when Value is read, and malformed or empty text makes LoadXml throw, so both cases
            ' end here.
            NumeroCampoInErrore = 1
            Try
                xmlDOM.LoadXml(MainXMLObject.Value)
            Catch ExceptionInErrore As Exception
                ' No transaction exists yet, so this failure skips every later block and ends with
                ' Ritorno -1 and no rollback.
                SwErroreInTransazione = True
                ' The step number is zero-padded to four digits, for example step 7 gives
                ' "[SPBrariDexHardwareCreaOModifica - 0007] - message". The message is also sent
                ' to the client through the pipe.
                StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                PipeMessaggi.Send(StringaErrore.ToString)
            End Try

            ' Parsing succeeded; step 2 takes the root node.
            If (SwErroreInTransazione = False) Then
                NumeroCampoInErrore = 2
                Try
                    ' FirstChild is the first node of any kind. The document must therefore start
                    ' directly with its root element: a leading declaration or comment would
                    ' become FirstNode, its child list would be empty, no header would be found
                    ' and the call would return -255.
                    FirstNode = xmlDOM.FirstChild
                Catch ExceptionInErrore As Exception
                    SwErroreInTransazione = True
                    StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                    PipeMessaggi.Send(StringaErrore.ToString)
                End Try

                If SwErroreInTransazione = False Then
                    ' ChildNodes also contains text and comment nodes. Their names, such as
                    ' "#text", match no case and are skipped.
                    For Each ChildNode In FirstNode.ChildNodes
                        ' Upper-casing the name makes the section match ignore case, so
                        ' "ObjectHeader" and "objectheader" both select the header. When a section
                        ' name appears twice, the later node wins because each case simply
                        ' overwrites the variable.
                        Select Case UCase(ChildNode.Name)
                            Case = "OBJECTHEADER"
                                ' ----------------------------------------------------------------------------
                                ' ACQUISISCI L'HEADER DELL'OGGETTO
                                ' ----------------------------------------------------------------------------
                                DumpObjectHeader = ChildNode
                            ' Each list section is only captured here. Its content is written
                            ' later by the Funzioni_XML block writers once the target Hardware row
                            ' is known.
                            Case = "LISTACOMPONENTISOFTWARE"
                                ComponentiSoftware = ChildNode
                            Case = "LISTACOMPONENTIHARDWARE"
                                ComponentiHardware = ChildNode
                            Case = "LISTAINTERFACCE"
                                Interfacce = ChildNode
                            Case = "LISTAAMMINISTRATORILOCALI"
                                AmministratoriLocali = ChildNode
                            Case = "LISTAPROFILILOCALI"
                                ProfiliLocali = ChildNode
                            Case = "LISTADISCHIFISICI"
                                DischiFisici = ChildNode
                            Case = "LISTADISCHILOGICI"
                                DischiLogici = ChildNode
                            Case = "LISTASERVIZI"
                                Servizi = ChildNode
                        End Select
                    Next

                    ' ----------------------------------------------------------------------------
                    ' SE PRESENTE L'HEADER DELL'OGGETTO, LEGGI GLI ATTRIBUTI CONTENUTI SOLO NELL'HEADER
                    ' ----------------------------------------------------------------------------
                    If (Not DumpObjectHeader Is Nothing) Then
                        ' Each call's Boolean result becomes the matching Trova flag. The Valore
                        ' variable passed alongside is the one used in every later statement, and
                        ' it starts from the default declared above. The function used matches the
                        ' column type: string, date, Int64 or Int16 value, or GUID.
                        Trova_ObjectHeader_NomeNetBIOS = Funzioni_XML.RicercaStringaDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_NomeNetBIOS, ValoreObjectHeader_NomeNetBIOS)
                        Trova_ObjectHeader_DataUltimaLogin = Funzioni_XML.RicercaDataDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_DataUltimaLogin, ValoreObjectHeader_DataUltimaLogin)
                        Trova_ObjectHeader_LoginUtente = Funzioni_XML.RicercaStringaDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_LoginUtente, ValoreObjectHeader_LoginUtente)
                        Trova_ObjectHeader_NomeUtente = Funzioni_XML.RicercaStringaDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_NomeUtente, ValoreObjectHeader_NomeUtente)
                        Trova_ObjectHeader_DominioWorkgroup = Funzioni_XML.RicercaStringaDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_DominioWorkgroup, ValoreObjectHeader_DominioWorkgroup)
                        Trova_ObjectHeader_NomeSistemaOperativo = Funzioni_XML.RicercaStringaDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_NomeSistemaOperativo, ValoreObjectHeader_NomeSistemaOperativo)
                        Trova_ObjectHeader_VersioneSistemaOperativo = Funzioni_XML.RicercaStringaDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_VersioneSistemaOperativo, ValoreObjectHeader_VersioneSistemaOperativo)
                        Trova_ObjectHeader_ServicePackSistemaOperativo = Funzioni_XML.RicercaStringaDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_ServicePackSistemaOperativo, ValoreObjectHeader_ServicePackSistemaOperativo)
                        Trova_ObjectHeader_LinguaSistemaOperativo = Funzioni_XML.RicercaStringaDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_LinguaSistemaOperativo, ValoreObjectHeader_LinguaSistemaOperativo)
                        ' RAM is read as a 64-bit value, while CPU count, cores, virtual CPUs and
                        ' speed below are 16-bit. Each numeric value is later written into SQL
                        ' unquoted.
                        Trova_ObjectHeader_RAM = Funzioni_XML.RicercaInt64DaXMLObjectHeader(DumpObjectHeader, NomeAttributo_RAM, ValoreObjectHeader_RAM)
                        Trova_ObjectHeader_NumeroCPU = Funzioni_XML.RicercaInt16DaXMLObjectHeader(DumpObjectHeader, NomeAttributo_NumeroCPU, ValoreObjectHeader_NumeroCPU)
                        Trova_ObjectHeader_NumeroCore = Funzioni_XML.RicercaInt16DaXMLObjectHeader(DumpObjectHeader, NomeAttributo_NumeroCore, ValoreObjectHeader_NumeroCore)
                        Trova_ObjectHeader_NumeroVCPU = Funzioni_XML.RicercaInt16DaXMLObjectHeader(DumpObjectHeader, NomeAttributo_NumeroVCPU, ValoreObjectHeader_NumeroVCPU)
                        Trova_ObjectHeader_TipoCPU = Funzioni_XML.RicercaStringaDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_TipoCPU, ValoreObjectHeader_TipoCPU)
                        Trova_ObjectHeader_VelocitàCPU = Funzioni_XML.RicercaInt16DaXMLObjectHeader(DumpObjectHeader, NomeAttributo_VelocitàCPU, ValoreObjectHeader_VelocitàCPU)
                        Trova_ObjectHeader_VersioneBIOS = Funzioni_XML.RicercaStringaDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_VersioneBIOS, ValoreObjectHeader_VersioneBIOS)
                        Trova_ObjectHeader_DataBIOS = Funzioni_XML.RicercaDataDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_DataBIOS, ValoreObjectHeader_DataBIOS)
                        ' The "Matricola" and "SerialNumber" attributes set the
                        ' "Rilevata"/"Rilevato" flags. These flags control both the detected
                        ' column and the fill-if-empty rule for the declared column in the update.
                        Trova_ObjectHeader_MatricolaRilevata = Funzioni_XML.RicercaStringaDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_Matricola, ValoreObjectHeader_Matricola)
                        Trova_ObjectHeader_SerialNumberRilevato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_SerialNumber, ValoreObjectHeader_SerialNumber)
                        Trova_ObjectHeader_SerialNumber2Rilevato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_SerialNumber2, ValoreObjectHeader_SerialNumber2)
                        ' UUID keeps GUID_NULLO when absent. The update and log logic treat
                        ' GUID_NULLO as "no UUID" when deciding whether to fill the declared UUID
                        ' column.
                        Trova_ObjectHeader_UUIDRilevato = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_UUID, ValoreObjectHeader_UUID)
                        Trova_ObjectHeader_DescrizioneProduttoreHardwareRilevata = Funzioni_XML.RicercaStringaDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_DescrizioneProduttoreRilevata, ValoreObjectHeader_DescrizioneProduttoreHardware)
                        Trova_ObjectHeader_DescrizioneModelloHardwareRilevata = Funzioni_XML.RicercaStringaDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_DescrizioneModelloRilevata, ValoreObjectHeader_DescrizioneModelloHardware)
                        Trova_ObjectHeader_IMEIRilevato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_IMEI, ValoreObjectHeader_IMEI)
                        Trova_ObjectHeader_IMEI2Rilevato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_IMEI2, ValoreObjectHeader_IMEI2)
                        Trova_ObjectHeader_PUKRilevato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_PUK, ValoreObjectHeader_PUK)
                        Trova_ObjectHeader_PINRilevato = Funzioni_XML.RicercaStringaDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_PIN, ValoreObjectHeader_PIN)
                        Trova_ObjectHeader_MSISDN = Funzioni_XML.RicercaStringaDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_MSISDN, ValoreObjectHeader_MSISDN)
                        Trova_ObjectHeader_Note = Funzioni_XML.RicercaStringaDaXMLObjectHeader(DumpObjectHeader, NomeAttributo_Note, ValoreObjectHeader_Note)

                        ' The value is upper-cased, cut to 64 characters and then trimmed, so
                        ' surrounding spaces count toward the limit. " pc01 " becomes "PC01". A
                        ' 70-character value with two leading spaces keeps its first 64 characters
                        ' and trims to 62.
                        ValoreObjectHeader_NomeNetBIOS = Left(ValoreObjectHeader_NomeNetBIOS.ToString().ToUpper(), 64).Trim()
                        ' Each text value below is cut to its own maximum (64, 100, 50, 30, 20 or
                        ' 10 characters) before being trimmed. Note and the date, numeric and GUID
                        ' values are not shortened here.
                        ValoreObjectHeader_LoginUtente = Left(ValoreObjectHeader_LoginUtente.ToString(), 64).Trim()
                        ValoreObjectHeader_NomeUtente = Left(ValoreObjectHeader_NomeUtente.ToString(), 100).Trim()
                        ValoreObjectHeader_DominioWorkgroup = Left(ValoreObjectHeader_DominioWorkgroup.ToString(), 100).Trim()
                        ValoreObjectHeader_NomeSistemaOperativo = Left(ValoreObjectHeader_NomeSistemaOperativo.ToString(), 50).Trim()
                        ValoreObjectHeader_VersioneSistemaOperativo = Left(ValoreObjectHeader_VersioneSistemaOperativo.ToString(), 50).Trim()
                        ValoreObjectHeader_ServicePackSistemaOperativo = Left(ValoreObjectHeader_ServicePackSistemaOperativo.ToString(), 30).Trim()
                        ValoreObjectHeader_LinguaSistemaOperativo = Left(ValoreObjectHeader_LinguaSistemaOperativo.ToString(), 30).Trim()
                        ValoreObjectHeader_TipoCPU = Left(ValoreObjectHeader_TipoCPU.ToString(), 50).Trim()
                        ValoreObjectHeader_VersioneBIOS = Left(ValoreObjectHeader_VersioneBIOS.ToString(), 100).Trim()
                        ValoreObjectHeader_Matricola = Left(ValoreObjectHeader_Matricola.ToString(), 50).Trim()
                        ValoreObjectHeader_SerialNumber = Left(ValoreObjectHeader_SerialNumber.ToString(), 50).Trim()
                        ValoreObjectHeader_SerialNumber2 = Left(CStr(ValoreObjectHeader_SerialNumber2), 50).Trim()
                        ValoreObjectHeader_DescrizioneProduttoreHardware = Left(ValoreObjectHeader_DescrizioneProduttoreHardware.ToString(), 100).Trim()
                        ValoreObjectHeader_DescrizioneModelloHardware = Left(ValoreObjectHeader_DescrizioneModelloHardware.ToString(), 100).Trim()
                        ValoreObjectHeader_IMEI = Left(ValoreObjectHeader_IMEI.ToString(), 20).Trim()
                        ValoreObjectHeader_IMEI2 = Left(ValoreObjectHeader_IMEI2.ToString(), 20).Trim()
                        ValoreObjectHeader_PUK = Left(ValoreObjectHeader_PUK.ToString(), 50).Trim()
                        ValoreObjectHeader_PIN = Left(ValoreObjectHeader_PIN.ToString(), 10).Trim()
                        ValoreObjectHeader_MSISDN = Left(ValoreObjectHeader_MSISDN.ToString(), 20).Trim()
                        ' The domain limit parameter is normalized like the header values, so the
                        ' uniqueness filter and dbo.LX006 both receive the trimmed, at most
                        ' 100-character text.
                        DominioWorkGroupLimite = Left(DominioWorkGroupLimite.ToString(), 100).Trim()

                        ' Built only after normalization, so the filter sees upper-cased, trimmed
                        ' values. A null SIDOrganizzazioneLimite makes the Guid conversion throw
                        ' here, and the outer handler reports LP: 0002 with -1.
                        StringaInConnessioneBidirezionaleDaControllare = AAA_Funzioni_Visual_Basic_Mail_connettori.StringaUniquenessOggettoHardware( _
                                                            UniquenessOggettoHardware, _
                                                            CType(SIDOrganizzazioneLimite, Guid), _
                                                            CStr(DominioWorkGroupLimite), _
                                                            ValoreObjectHeader_NomeNetBIOS.ToString(), _
                                                            ValoreObjectHeader_DominioWorkgroup.ToString(), _
                                                            CType(ValoreObjectHeader_UUID, Guid), _
                                                            ValoreObjectHeader_SerialNumber.ToString(), _
                                                            ValoreObjectHeader_Matricola.ToString(), _
                                                            ValoreObjectHeader_IMEI.ToString(), _
                                                            ValoreObjectHeader_MSISDN.ToString() _
                                                           )

                        ' ------------------------------------------------------------------------
                        ' CREATE DATABASE CONNECTION E TRANSAZIONE DI AGGIORNAMENTO
                        ' ------------------------------------------------------------------------
                        Cn = New SqlConnection("context connection=true")
                        Cn.Open()
                        ' The transaction starts before the first query, and every later read and
                        ' write joins it. A rollback on any path therefore undoes the approval-row
                        ' writes too.
                        MyTransaction = Cn.BeginTransaction()

                        ' One row returns the server name, the SID of the original login and the
                        ' login name. These fix the server identity used for the home-server and
                        ' logging checks, and the operator SID stamped on written rows.
                        StringaSQL = "select @@servername, suser_sid(original_login()), original_login()"

                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                        LocalidCommand.Transaction = MyTransaction

                        ' Step 3 guards only the execution of this query.
                        NumeroCampoInErrore = 3
                        Try
                            Mydrd = LocalidCommand.ExecuteReader()
                        Catch ExceptionInErrore As Exception
                            SwErroreInTransazione = True
                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                            PipeMessaggi.Send(StringaErrore.ToString)
                        End Try

                        If (SwErroreInTransazione = False) Then
                            With Mydrd
                                ' With no row the server name stays empty and the operator buffer
                                ' keeps its initial contents. An empty name can still pass the
                                ' home-server check when HomeServer is blank.
                                If (.HasRows) Then
                                    .Read()
                                    ' Normalized to upper case, so matches against HomeServer and
                                    ' HardwareServerModifica ignore case: "srv01" matches "SRV01".
                                    NomeServerCorrente = .GetString(0).Trim().ToUpper()
                                    Try
                                        ' DirectCast fails when the column is DBNull. The catch
                                        ' then substitutes a fixed binary constant, so
                                        ' SIDOperatore always holds some value before it is
                                        ' written.
                                        SIDOperatore = DirectCast(.GetValue(1), Byte())
                                    Catch ExceptionLocale As Exception
                                        SIDOperatore = Funzioni_di_conversione.StringToBinary("0x010100000000000512000000")
                                    End Try
                                    Try
                                        ' GetString throws on DBNull, so a null login name becomes
                                        ' an empty string instead of ending the procedure.
                                        NomeOperatore = .GetString(2)
                                    Catch ExceptionLocale As Exception
                                        NomeOperatore = ""
                                    End Try
                                End If
                                ' Closed before the LX005 command is created, so the connection is
                                ' free for it.
                                .Close()
                            End With

                            ' Step 4 guards the creation of the stored-procedure command.
                            NumeroCampoInErrore = 4
                            Try
                                LocalidCommand = New SqlCommand(StoredProc, Cn)
                                LocalidCommand.CommandType = CommandType.StoredProcedure
                                LocalidCommand.Transaction = MyTransaction
                            Catch ExceptionInErrore As Exception
                                SwErroreInTransazione = True
                                StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                PipeMessaggi.Send(StringaErrore.ToString)
                            End Try

                            If SwErroreInTransazione = False Then
                                ' ------------------------------------------------------------------------
                                ' INVOCA LO STORED PROCEDURE X OTTENERE IL CODICE UNIVOCO
                                ' ------------------------------------------------------------------------
                                NomeParametro = "@I_P01"
                                ' Input one is the day-derived value computed at entry.
                                PRM = LocalidCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
                                PRM.Value = GiornoInteroDelProcessoCorrente
                                PRM.Direction = ParameterDirection.Input

                                NomeParametro = "@I_P02"
                                PRM2 = LocalidCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
                                PRM2.Value = MeseInteroDelProcessoCorrente
                                PRM2.Direction = ParameterDirection.Input

                                NomeParametro = "@O_P03"
                                ' The output parameter carries the number compared with the
                                ' year-derived value after execution.
                                PRM3 = LocalidCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
                                PRM3.Direction = ParameterDirection.Output

                                NumeroCampoInErrore = 5
                                Try
                                    ' Step 5 guards the LX005 execution itself.
                                    LocalidCommand.ExecuteNonQuery()
                                Catch ExceptionInErrore As Exception
                                    SwErroreInTransazione = True
                                    StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                    PipeMessaggi.Send(StringaErrore.ToString)
                                End Try

                                If SwErroreInTransazione = False Then
                                    ' CInt on a DBNull output throws InvalidCastException. That is
                                    ' not caught here, so the outer handler reports LP: 0005 and
                                    ' returns -1.
                                    NUMEROPRENOTAZIONE = CInt(PRM3.Value)

                                    ' The LX005 output must equal (year × MOLTIPLICATORE) Mod
                                    ' DIVISORECORRETTO, worked out from the same MomentoCorrente.
                                    ' Any other value rolls back and returns -3 without reading
                                    ' configuration.
                                    If NUMEROPRENOTAZIONE = DatePart(DateInterval.Year, MomentoCorrente) * MOLTIPLICATORE Mod DIVISORECORRETTO Then
                                        ' Only the first row's InAggiornamento is used. Any
                                        ' further rows are ignored.
                                        StringaSQL = "select InAggiornamento from Configurazione"

                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                        LocalidCommand.Transaction = MyTransaction

                                        ' Step 6 guards the Configurazione read.
                                        NumeroCampoInErrore = 6
                                        Try
                                            Mydrd = LocalidCommand.ExecuteReader()
                                        Catch ExceptionInErrore As Exception
                                            SwErroreInTransazione = True
                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                            PipeMessaggi.Send(StringaErrore.ToString)
                                        End Try

                                        If SwErroreInTransazione = False Then
                                            With Mydrd
                                                If .HasRows Then
                                                    .Read()
                                                    ' GetBoolean throws on DBNull. A null flag therefore
                                                    ' reaches the outer handler with LP: 0006 and -1.
                                                    InAggiornamento = .GetBoolean(0)
                                                Else
                                                    ' No configuration row is treated like a True flag,
                                                    ' which leads to -4.
                                                    InAggiornamento = True
                                                End If
                                                .Close()
                                            End With

                                            ' Only a False flag lets processing go on. True rolls
                                            ' back with -4.
                                            If InAggiornamento = False Then
                                                ' Reset before the query so that an absent
                                                ' organization row leaves the marker at GUID_NULLO
                                                ' for the check below.
                                                SIDProfiloOrganizzazioneLimite = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                ' The org id parameter is written into the text as a
                                                ' quoted literal. A null SqlGuid renders as "Null",
                                                ' which fails conversion on the server and ends at
                                                ' step 7 with -1.
                                                StringaSQL = "select SIDOrganizzazione, HomeServer, HardwareServerModifica, AttivaLogHardware"
                                                StringaSQL = StringaSQL & " from Organizzazioni"
                                                StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazioneLimite.ToString & "'"

                                                LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                LocalidCommand.Transaction = MyTransaction

                                                ' Step 7 guards the Organizzazioni query.
                                                NumeroCampoInErrore = 7
                                                Try
                                                    Mydrd = LocalidCommand.ExecuteReader()
                                                Catch ExceptionInErrore As Exception
                                                    SwErroreInTransazione = True
                                                    StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                    PipeMessaggi.Send(StringaErrore.ToString)
                                                End Try

                                                If SwErroreInTransazione = False Then
                                                    With Mydrd
                                                        ' Only the first matching row is read. With no row,
                                                        ' HomeServer and HardwareServerModifica stay empty
                                                        ' and logging stays off.
                                                        If .HasRows Then
                                                            .Read()
                                                            LL = 0
                                                            SIDProfiloOrganizzazioneLimite = .GetGuid(LL)
                                                            LL = LL + 1
                                                            ' GetString throws on DBNull, so a null HomeServer
                                                            ' or HardwareServerModifica ends the call through
                                                            ' the outer handler with LP: 0007.
                                                            HomeServer = UCase(.GetString(LL).Trim)
                                                            LL = LL + 1
                                                            HardwareServerModifica = UCase(.GetString(LL).Trim)
                                                            LL = LL + 1
                                                            ' This flag turns on writing of HardwareLogModifiche
                                                            ' rows when an update changes tracked fields.
                                                            SwGeneraLogModifiche = .GetBoolean(LL)
                                                        End If
                                                        .Close()
                                                    End With

                                                    ' Passes when the organization row was found with
                                                    ' the requested id, or when the caller passed
                                                    ' GUID_NULLO to mean no organization limit. A
                                                    ' requested id absent from Organizzazioni leaves the
                                                    ' marker at GUID_NULLO and returns -147.
                                                    If SIDProfiloOrganizzazioneLimite = SIDOrganizzazioneLimite Or _
                                                       SIDOrganizzazioneLimite = AAA_Funzioni_Visual_Basic.GUID_NULLO Then

                                                        ' Passes when the organization's home server is this
                                                        ' server, is blank, or no organization limit was
                                                        ' given. HomeServer "SRV02" seen from server "SRV01"
                                                        ' rolls back with -148.
                                                        If HomeServer = NomeServerCorrente Or _
                                                            HomeServer.Trim = "" Or _
                                                            SIDOrganizzazioneLimite = AAA_Funzioni_Visual_Basic.GUID_NULLO Then

                                                            ' Reset before the connector lookup so that an
                                                            ' absent connector row leaves values that fail the
                                                            ' checks below.
                                                            SIDConnettoreRondine = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                            SwApprovazioneClientRichiesta = False

                                                            ' ------------------------------------------------------------------------
                                                            ' LEGGI FLAG RELATIVI AL CONNETTORE
                                                            ' ------------------------------------------------------------------------
                                                            StringaSQL = "select GUIDConnettore, ManageHardwareObjects, ApprovazioneClientRichiesta"
                                                            ' The connector row must match the GUID and the
                                                            ' server name. The name comparison trims and
                                                            ' upper-cases both sides on the server, so " node1 "
                                                            ' matches "NODE1".
                                                            StringaSQL = StringaSQL & " from AggiornamentoConnettori"
                                                            StringaSQL = StringaSQL & " where GUIDConnettore = '" & GUIDConnettore.ToString & "'"
                                                            StringaSQL = StringaSQL & "   and upper(rtrim(ltrim(NomeServerConnettore))) = upper(rtrim(ltrim(@NomeServerConnettore)))"

                                                            LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                            LocalidCommand.Transaction = MyTransaction
                                                            ' Only the server name is passed as a parameter; the
                                                            ' GUID is written into the text. AddWithValue infers
                                                            ' the parameter type from the .NET string.
                                                            LocalidCommand.Parameters.AddWithValue("@NomeServerConnettore", NomeServerConnettore.ToString)

                                                            ' Step 8 guards the connector query.
                                                            NumeroCampoInErrore = 8
                                                            Try
                                                                Mydrd = LocalidCommand.ExecuteReader()
                                                            Catch ExceptionInErrore As Exception
                                                                SwErroreInTransazione = True
                                                                StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                PipeMessaggi.Send(StringaErrore.ToString)
                                                            End Try

                                                            If SwErroreInTransazione = False Then
                                                                With Mydrd
                                                                    ' Only the first row is used. With no row, both
                                                                    ' flags stay False and the GUID stays GUID_NULLO.
                                                                    If .HasRows Then
                                                                        .Read()
                                                                        LL = 0
                                                                        SIDConnettoreRondine = .GetGuid(LL)
                                                                        LL = LL + 1
                                                                        SwManageHardwareObjects = .GetBoolean(LL)
                                                                        LL = LL + 1
                                                                        SwApprovazioneClientRichiesta = .GetBoolean(LL)
                                                                    End If
                                                                    .Close()
                                                                End With

                                                                ' A SqlGuid comparison returns a SqlBoolean. A null
                                                                ' GUIDConnettore gives a null result, which If
                                                                ' treats as false, so it ends in -143 like a GUID
                                                                ' that matches no row.
                                                                If SIDConnettoreRondine = GUIDConnettore Then
                                                                    ' A connector that does not manage hardware objects
                                                                    ' yields -176. The transaction is then committed
                                                                    ' with nothing written.
                                                                    If SwManageHardwareObjects Then
                                                                        ' Without required approval the record is handed to
                                                                        ' dbo.LX006 at once, with no approval-table
                                                                        ' activity.
                                                                        If SwApprovazioneClientRichiesta = False Then
                                                                            SwHardwareAffidatoAConnettore = True
                                                                        ElseIf GUIDClientPresenteInRichiestaApprovazioneConnettore <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                                                            ' The markers are reset so that an absent approval
                                                                            ' row sends control to the insert of a new request.
                                                                            SIDClientPresenteInApprovazioneConnettoreRichiesta = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                                            SwHardwareAffidatoAConnettore = False

                                                                            ' Reads the approval row: the client GUID as found
                                                                            ' marker, the approval time and the Hardware record
                                                                            ' already linked to this client.
                                                                            StringaSQL = "select GUIDOggetto, DataOraApprovazione, SIDHardware"
                                                                            StringaSQL = StringaSQL & " from AggiornamentoConnettoriOggettiHardwareApprovati"
                                                                            StringaSQL = StringaSQL & " where GUIDConnettore = '" & GUIDConnettore.ToString & "'"
                                                                            StringaSQL = StringaSQL & "   and GUIDOggetto = '" & GUIDClientPresenteInRichiestaApprovazioneConnettore.ToString & "'"

                                                                            LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                            LocalidCommand.Transaction = MyTransaction

                                                                            ' Step 9 guards the approval-row read.
                                                                            NumeroCampoInErrore = 9
                                                                            Try
                                                                                Mydrd = LocalidCommand.ExecuteReader()
                                                                            Catch ExceptionInErrore As Exception
                                                                                SwErroreInTransazione = True
                                                                                StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                PipeMessaggi.Send(StringaErrore.ToString)
                                                                            End Try

                                                                            If SwErroreInTransazione = False Then
                                                                                With Mydrd
                                                                                    ' Only the first matching row is read. Without one,
                                                                                    ' the markers stay at their reset values.
                                                                                    If .HasRows Then
                                                                                        .Read()
                                                                                        LL = 0
                                                                                        SIDClientPresenteInApprovazioneConnettoreRichiesta = .GetGuid(LL)
                                                                                        LL = LL + 1
                                                                                        Try
                                                                                            ' A null approval time becomes DATA_DUMMY, which
                                                                                            ' later means "not yet approved".
                                                                                            DataOraApprovazioneConnettore = .GetDateTime(LL)
                                                                                        Catch ExceptionLocale As Exception
                                                                                            DataOraApprovazioneConnettore = AAA_Funzioni_Visual_Basic.DATA_DUMMY
                                                                                        End Try
                                                                                        LL = LL + 1
                                                                                        Try
                                                                                            ' A null link becomes GUID_NULLO. The later Hardware
                                                                                            ' lookup then falls back to the uniqueness filter
                                                                                            ' instead of a direct SIDHardware match.
                                                                                            SIDHardwareCercato = .GetGuid(LL)
                                                                                        Catch ExceptionLocale As Exception
                                                                                            SIDHardwareCercato = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                                                                        End Try
                                                                                    End If
                                                                                    .Close()
                                                                                End With

                                                                                ' The row counts as found only when its GUIDOggetto
                                                                                ' equals the requested client GUID. Otherwise a new
                                                                                ' approval request is inserted.
                                                                                If SIDClientPresenteInApprovazioneConnettoreRichiesta = GUIDClientPresenteInRichiestaApprovazioneConnettore Then
                                                                                    ' Each contact refreshes the last-contact time and
                                                                                    ' the identifying values reported by the client,
                                                                                    ' whether or not the row is approved yet.
                                                                                    StringaSQL = "update AggiornamentoConnettoriOggettiHardwareApprovati"
                                                                                    StringaSQL = StringaSQL & " set DataOraUltimoContatto = " & Funzioni_di_conversione.TimeToSQLString(MomentoCorrente) & ","
                                                                                    StringaSQL = StringaSQL & "   NomeNetBIOS = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_NomeNetBIOS.ToString) & "',"
                                                                                    StringaSQL = StringaSQL & "   DominioWorkgroup = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_DominioWorkgroup.ToString) & "',"
                                                                                    StringaSQL = StringaSQL & "   UUID = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_UUID.ToString) & "',"
                                                                                    StringaSQL = StringaSQL & "   SerialNumber = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_SerialNumber.ToString) & "',"
                                                                                    StringaSQL = StringaSQL & "   Matricola = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_Matricola.ToString) & "',"
                                                                                    StringaSQL = StringaSQL & "   IMEI = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_IMEI.ToString) & "',"
                                                                                    StringaSQL = StringaSQL & "   MSISDN = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_MSISDN.ToString) & "',"
                                                                                    StringaSQL = StringaSQL & "   GUIDSoftwareClient = '" & GUIDSoftwareClient.ToString & "',"
                                                                                    StringaSQL = StringaSQL & "   VersioneSoftwareclient = '" & VersioneSoftwareClient.ToString & "',"
                                                                                    StringaSQL = StringaSQL & "   NoteApprovazione = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(NoteApprovazione.ToString) & "'"
                                                                                    StringaSQL = StringaSQL & " where GUIDConnettore = '" & GUIDConnettore.ToString & "'"
                                                                                    StringaSQL = StringaSQL & "   and GUIDOggetto = '" & GUIDClientPresenteInRichiestaApprovazioneConnettore.ToString & "'"

                                                                                    LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                    LocalidCommand.Transaction = MyTransaction

                                                                                    ' Step 10 guards the approval-row refresh.
                                                                                    NumeroCampoInErrore = 10
                                                                                    Try
                                                                                        LocalidCommand.ExecuteNonQuery()
                                                                                    Catch ExceptionInErrore As Exception
                                                                                        SwErroreInTransazione = True
                                                                                        StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                        PipeMessaggi.Send(StringaErrore.ToString)
                                                                                    End Try

                                                                                    If SwErroreInTransazione = False Then
                                                                                        ' Approved only when a real approval time was read.
                                                                                        ' Approved rows hand the record to dbo.LX006;
                                                                                        ' pending ones return -171, and the refresh is still
                                                                                        ' committed further down.
                                                                                        If DataOraApprovazioneConnettore <> AAA_Funzioni_Visual_Basic.DATA_DUMMY Then
                                                                                            SwHardwareAffidatoAConnettore = True
                                                                                        Else
                                                                                            Ritorno = -171
                                                                                        End If
                                                                                    Else
                                                                                        ' The refresh failed. The error flag makes the later
                                                                                        ' branch roll back.
                                                                                        Ritorno = -1
                                                                                    End If
                                                                                Else
                                                                                    ' ----------------------------------------------------------------------------
                                                                                    ' SE IL RECORD NON ESISTE INSERISCI UN NUOVO RECORD
                                                                                    ' ----------------------------------------------------------------------------
                                                                                    StringaSQL = "insert into AggiornamentoConnettoriOggettiHardwareApprovati"
                                                                                    ' A new request row records first and last contact
                                                                                    ' at the same instant, together with the identifying
                                                                                    ' values, so it can be approved later.
                                                                                    StringaSQL = StringaSQL & " (GUIDConnettore, GUIDOggetto, DataOraPrimaRegistrazione, DataOraUltimoContatto, NomeNetBIOS,"
                                                                                    StringaSQL = StringaSQL & "  DominioWorkgroup, UUID, SerialNumber, Matricola, IMEI, MSISDN, GUIDSoftwareClient,"
                                                                                    StringaSQL = StringaSQL & "  VersioneSoftwareClient, NoteApprovazione)"
                                                                                    StringaSQL = StringaSQL & " values('" & GUIDConnettore.ToString & "',"
                                                                                    StringaSQL = StringaSQL & " '" & GUIDClientPresenteInRichiestaApprovazioneConnettore.ToString & "',"
                                                                                    StringaSQL = StringaSQL & Funzioni_di_conversione.TimeToSQLString(MomentoCorrente) & ","
                                                                                    StringaSQL = StringaSQL & Funzioni_di_conversione.TimeToSQLString(MomentoCorrente) & ","
                                                                                    StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_NomeNetBIOS.ToString) & "',"
                                                                                    StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_DominioWorkgroup.ToString) & "',"
                                                                                    StringaSQL = StringaSQL & " '" & ValoreObjectHeader_UUID.ToString & "',"
                                                                                    StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_SerialNumber.ToString) & "',"
                                                                                    StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_Matricola.ToString) & "',"
                                                                                    StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_IMEI.ToString) & "',"
                                                                                    StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_MSISDN.ToString) & "',"
                                                                                    StringaSQL = StringaSQL & " '" & GUIDSoftwareClient.ToString & "',"
                                                                                    StringaSQL = StringaSQL & " '" & VersioneSoftwareClient.ToString & "',"
                                                                                    StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(NoteApprovazione.ToString) & "')"

                                                                                    LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                    LocalidCommand.Transaction = MyTransaction

                                                                                    ' Step 11 guards the insert of the approval request.
                                                                                    NumeroCampoInErrore = 11
                                                                                    Try
                                                                                        LocalidCommand.ExecuteNonQuery()
                                                                                    Catch ExceptionInErrore As Exception
                                                                                        SwErroreInTransazione = True
                                                                                        StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                        PipeMessaggi.Send(StringaErrore.ToString)
                                                                                    End Try

                                                                                    If SwErroreInTransazione = False Then
                                                                                        ' -172 tells the caller a request was registered.
                                                                                        ' The hardware is not processed in this call, and
                                                                                        ' the insert is committed further down.
                                                                                        Ritorno = -172
                                                                                    Else
                                                                                        Ritorno = -1
                                                                                    End If
                                                                                End If
                                                                            Else
                                                                                ' The approval-row read failed. The error flag makes
                                                                                ' the later branch roll back.
                                                                                Ritorno = -1
                                                                            End If
                                                                        Else
                                                                            ' Approval is required but there is no client GUID
                                                                            ' to look up. The result is -175, with a commit of
                                                                            ' nothing.
                                                                            Ritorno = -175
                                                                        End If
                                                                    Else
                                                                        ' The connector does not manage hardware objects;
                                                                        ' the result is -176.
                                                                        Ritorno = -176
                                                                    End If

                                                                    ' Only a record handed to the connector reaches
                                                                    ' dbo.LX006. Every other connector outcome goes to
                                                                    ' the commit or rollback branches at the end.
                                                                    If SwHardwareAffidatoAConnettore Then
                                                                        ' A negative limit is raised to 0 before it is
                                                                        ' written into the function call. A value of -5
                                                                        ' becomes 0.
                                                                        If LimiteMacchineNuoveInCarico < CShort(0) Then
                                                                            LimiteMacchineNuoveInCarico = CShort(0)
                                                                        End If

                                                                        ' dbo.LX006 receives the organization limit, the
                                                                        ' creation flag, the new-machine limit, the domain
                                                                        ' limit, the uniqueness type and the whole header
                                                                        ' XML. It returns one integer that chooses the path
                                                                        ' below.
                                                                        StringaSQL = "select dbo.LX006('" & SIDOrganizzazioneLimite.ToString & "',"
                                                                        ' ToSqlByte turns True into 1 and False into 0, so
                                                                        ' the flag appears in the SQL as a bare number.
                                                                        StringaSQL = StringaSQL & SwCreaMacchineNuoveInCarico.ToSqlByte.ToString & ","
                                                                        StringaSQL = StringaSQL & LimiteMacchineNuoveInCarico.ToString & ","
                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(DominioWorkGroupLimite.ToString()) & "',"
                                                                        ' The raw parameter is written here, not the
                                                                        ' converted enum, so the function receives the same
                                                                        ' numeric uniqueness type the caller passed.
                                                                        StringaSQL = StringaSQL & UniquenessType.ToString & ","
                                                                        ' The complete header element, with all its
                                                                        ' attributes, is passed as text. This lets the
                                                                        ' function apply its own rules to values this
                                                                        ' procedure only truncates.
                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(DumpObjectHeader.OuterXml) & "')"

                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                        LocalidCommand.Transaction = MyTransaction

                                                                        ' Step 12 guards the dbo.LX006 call.
                                                                        NumeroCampoInErrore = 12
                                                                        Try
                                                                            Mydrd = LocalidCommand.ExecuteReader()
                                                                        Catch ExceptionInErrore As Exception
                                                                            SwErroreInTransazione = True
                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                        End Try

                                                                        If SwErroreInTransazione = False Then
                                                                            With Mydrd
                                                                                If .HasRows Then
                                                                                    .Read()
                                                                                    ' Ritorno takes the function's result directly. If
                                                                                    ' no row comes back, Ritorno keeps whatever value it
                                                                                    ' already held.
                                                                                    Ritorno = .GetInt32(0)
                                                                                End If
                                                                                .Close()
                                                                            End With

                                                                            If Not SwErroreInTransazione Then
                                                                                ' Any result other than 8 or 7 rolls back and is
                                                                                ' returned to the caller as it is. That also undoes
                                                                                ' the approval-row refresh made earlier in this
                                                                                ' transaction. A result of 3 gives Ritorno 3 with
                                                                                ' nothing written.
                                                                                If Ritorno <> 8 And Ritorno <> 7 Then
                                                                                    MyTransaction.Rollback()
                                                                                ElseIf Ritorno = 8 Then
                                                                                    ' ----------------------------------------------------------------------------
                                                                                    ' INSERISCI NUOVA POSTAZIONE IN CARICO
                                                                                    ' ----------------------------------------------------------------------------
                                                                                    SIDHardwareNuovo = Guid.NewGuid()

                                                                                    ' When approval is in use, the approval row is
                                                                                    ' linked to the new record. Later calls from the
                                                                                    ' same client then read this SIDHardware back and
                                                                                    ' update the record directly, without the uniqueness
                                                                                    ' filter.
                                                                                    If SwApprovazioneClientRichiesta Then
                                                                                        StringaSQL = "update AggiornamentoConnettoriOggettiHardwareApprovati"
                                                                                        StringaSQL = StringaSQL & " set SIDHardware = '" & SIDHardwareNuovo.ToString & "'"
                                                                                        StringaSQL = StringaSQL & " where GUIDConnettore = '" & GUIDConnettore.ToString & "'"
                                                                                        StringaSQL = StringaSQL & "   and GUIDOggetto = '" & GUIDClientPresenteInRichiestaApprovazioneConnettore.ToString & "'"

                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                        LocalidCommand.Transaction = MyTransaction

                                                                                        ' Step 13 guards the approval-row link.
                                                                                        NumeroCampoInErrore = 13
                                                                                        Try
                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                        Catch ExceptionInErrore As Exception
                                                                                            SwErroreInTransazione = True
                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                        End Try
                                                                                    End If

                                                                                    If SwErroreInTransazione = False Then
                                                                                        ' The insert fills every classification column with
                                                                                        ' fixed defaults and every inventory column with the
                                                                                        ' normalized header values. Header attributes that
                                                                                        ' were absent contribute their declared defaults,
                                                                                        ' because the Trova flags are not consulted here.
                                                                                        StringaSQL = "insert into Hardware"
                                                                                        StringaSQL = StringaSQL & " (SIDOrganizzazione, SIDHardware, SIDPostazione,"
                                                                                        StringaSQL = StringaSQL & " SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
                                                                                        StringaSQL = StringaSQL & " EreditaProprietarioDaPostazione, EreditaCentriCostoDaProprietario, SIDPostazioneProprietario,"
                                                                                        StringaSQL = StringaSQL & " SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
                                                                                        StringaSQL = StringaSQL & " SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
                                                                                        StringaSQL = StringaSQL & " SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                                                                                        StringaSQL = StringaSQL & " SIDFornitoreAcquisto, NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
                                                                                        StringaSQL = StringaSQL & " DescrizioneHardware, DataUltimoAggiornamentoAutomatico,"
                                                                                        StringaSQL = StringaSQL & " AttivaAssistenza, AttivaAggiornamentoAutomatico,"
                                                                                        StringaSQL = StringaSQL & " NomeNetBIOS, DominioWorkgroup,"
                                                                                        StringaSQL = StringaSQL & " DataUltimaLogin, LoginUtente, NomeUtente,"
                                                                                        StringaSQL = StringaSQL & " NomeSistemaOperativo, VersioneSistemaOperativo,"
                                                                                        StringaSQL = StringaSQL & " ServicePackSistemaOperativo, LinguaSistemaOperativo,"
                                                                                        StringaSQL = StringaSQL & " RAM, TipoCPU, NumeroCPU, NumeroCore, NumeroVCPU, VelocitàCPU,"
                                                                                        StringaSQL = StringaSQL & " Matricola, MatricolaRilevata,"
                                                                                        StringaSQL = StringaSQL & " SerialNumber, SerialNumberRilevato, SerialNumber2,"
                                                                                        StringaSQL = StringaSQL & " UUID, UUIDRilevato,"
                                                                                        StringaSQL = StringaSQL & " Note,"
                                                                                        StringaSQL = StringaSQL & " VersioneBIOS, DataBIOS, PasswordBIOS,"
                                                                                        StringaSQL = StringaSQL & " DescrizioneProduttoreRilevata, DescrizioneModelloRilevata,"
                                                                                        StringaSQL = StringaSQL & " SIDFlag1Hardware, NoteFlag1Hardware,"
                                                                                        StringaSQL = StringaSQL & " SIDFlag2Hardware, NoteFlag2Hardware,"
                                                                                        StringaSQL = StringaSQL & " SIDFlag3Hardware, NoteFlag3Hardware,"
                                                                                        StringaSQL = StringaSQL & " IMEI, IMEI2, PUK, PIN, MSISDN,"
                                                                                        StringaSQL = StringaSQL & " SIDOperatoreModifica, DataModifica, UltimoProgressivoModifica, SIDOperatoreCreazione, DataCreazione)"
                                                                                        ' The record belongs to the organization given by
                                                                                        ' the caller.
                                                                                        StringaSQL = StringaSQL & " values ('" & SIDOrganizzazioneLimite.ToString & "',"
                                                                                        StringaSQL = StringaSQL & " '" & SIDHardwareNuovo.ToString() & "',"
                                                                                        ' The same placeholder workstation GUID fills both
                                                                                        ' SIDPostazione and SIDPostazioneProprietario.
                                                                                        StringaSQL = StringaSQL & " '" & AAA_Funzioni_Visual_Basic.GUID_POSTAZIONE_CARICO.ToString() & "',"
                                                                                        ' Type, manufacturer, model, cost centers, supplier,
                                                                                        ' contract, priority, coverage, support groups and
                                                                                        ' purchase supplier all receive GUID_SISTEMA.
                                                                                        StringaSQL = StringaSQL & " '" & AAA_Funzioni_Visual_Basic.GUID_SISTEMA.ToString() & "',"
                                                                                        StringaSQL = StringaSQL & " '" & AAA_Funzioni_Visual_Basic.GUID_SISTEMA.ToString() & "',"
                                                                                        StringaSQL = StringaSQL & " '" & AAA_Funzioni_Visual_Basic.GUID_SISTEMA.ToString() & "',"
                                                                                        ' Both inheritance flags are set to 1.
                                                                                        StringaSQL = StringaSQL & " 1, 1,"
                                                                                        StringaSQL = StringaSQL & " '" & AAA_Funzioni_Visual_Basic.GUID_POSTAZIONE_CARICO.ToString() & "',"
                                                                                        StringaSQL = StringaSQL & " '" & AAA_Funzioni_Visual_Basic.GUID_SISTEMA.ToString() & "',"
                                                                                        StringaSQL = StringaSQL & " '" & AAA_Funzioni_Visual_Basic.GUID_SISTEMA.ToString() & "',"
                                                                                        StringaSQL = StringaSQL & " '" & AAA_Funzioni_Visual_Basic.GUID_SISTEMA.ToString() & "',"
                                                                                        StringaSQL = StringaSQL & " '" & AAA_Funzioni_Visual_Basic.GUID_SISTEMA.ToString() & "',"
                                                                                        StringaSQL = StringaSQL & " '" & AAA_Funzioni_Visual_Basic.GUID_SISTEMA.ToString() & "',"
                                                                                        StringaSQL = StringaSQL & " '" & AAA_Funzioni_Visual_Basic.GUID_SISTEMA.ToString() & "',"
                                                                                        StringaSQL = StringaSQL & " '" & AAA_Funzioni_Visual_Basic.GUID_SISTEMA.ToString() & "',"
                                                                                        StringaSQL = StringaSQL & " '" & AAA_Funzioni_Visual_Basic.GUID_SISTEMA.ToString() & "',"
                                                                                        StringaSQL = StringaSQL & " '" & AAA_Funzioni_Visual_Basic.GUID_SISTEMA.ToString() & "',"
                                                                                        StringaSQL = StringaSQL & " '" & AAA_Funzioni_Visual_Basic.GUID_SISTEMA.ToString() & "',"
                                                                                        StringaSQL = StringaSQL & " '" & AAA_Funzioni_Visual_Basic.GUID_SISTEMA.ToString() & "',"
                                                                                        ' Delivery note number is empty; delivery date and
                                                                                        ' warranty start use the fixed ODBC date literal for
                                                                                        ' 1800-01-01; warranty months is 0.
                                                                                        StringaSQL = StringaSQL & " '', { d '1800-01-01' }, { d '1800-01-01' }, 0,"
                                                                                        ' The description starts empty, and the
                                                                                        ' automatic-update date is the current instant.
                                                                                        StringaSQL = StringaSQL & " ''," & Funzioni_di_conversione.TimeToSQLString(MomentoCorrente) & ","
                                                                                        ' Both AttivaAssistenza and
                                                                                        ' AttivaAggiornamentoAutomatico start at 1.
                                                                                        StringaSQL = StringaSQL & " 1, 1,"
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_NomeNetBIOS.ToString) & "',"
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_DominioWorkgroup.ToString) & "',"
                                                                                        ' The last-login date comes from the header, or
                                                                                        ' DATA_DUMMY when absent, converted to a SQL date
                                                                                        ' literal.
                                                                                        StringaSQL = StringaSQL & Funzioni_di_conversione.TimeToSQLString(ValoreObjectHeader_DataUltimaLogin) & ","
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_LoginUtente.ToString) & "',"
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_NomeUtente.ToString) & "',"
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_NomeSistemaOperativo.ToString) & "',"
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_VersioneSistemaOperativo.ToString) & "',"
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_ServicePackSistemaOperativo.ToString) & "',"
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_LinguaSistemaOperativo.ToString) & "',"
                                                                                        ' Numeric values are written without quotes. A
                                                                                        ' header with RAM 8192 and NumeroCPU 2 contributes
                                                                                        ' "8192," and "2,".
                                                                                        StringaSQL = StringaSQL & ValoreObjectHeader_RAM.ToString() & ","
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_TipoCPU.ToString) & "',"
                                                                                        StringaSQL = StringaSQL & ValoreObjectHeader_NumeroCPU.ToString() & ","
                                                                                        StringaSQL = StringaSQL & ValoreObjectHeader_NumeroCore.ToString() & ","
                                                                                        StringaSQL = StringaSQL & ValoreObjectHeader_NumeroVCPU.ToString() & ","
                                                                                        StringaSQL = StringaSQL & ValoreObjectHeader_VelocitàCPU.ToString() & ","
                                                                                        ' The detected Matricola goes into both Matricola
                                                                                        ' and MatricolaRilevata. A new record therefore
                                                                                        ' starts with its declared value equal to the
                                                                                        ' detected one.
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_Matricola.ToString) & "',"
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_Matricola.ToString) & "',"
                                                                                        ' Likewise SerialNumber and SerialNumberRilevato
                                                                                        ' both receive the detected serial. SerialNumber2
                                                                                        ' follows in its own column.
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_SerialNumber.ToString) & "',"
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_SerialNumber.ToString) & "',"
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_SerialNumber2.ToString) & "',"
                                                                                        ' UUID and UUIDRilevato both receive the header
                                                                                        ' UUID, or GUID_NULLO text when the header had none.
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_UUID.ToString) & "',"
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_UUID.ToString) & "',"
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_Note.ToString) & "',"
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_VersioneBIOS.ToString) & "',"
                                                                                        ' The BIOS date comes from the header or DATA_DUMMY,
                                                                                        ' and PasswordBIOS starts empty.
                                                                                        StringaSQL = StringaSQL & Funzioni_di_conversione.TimeToSQLString(ValoreObjectHeader_DataBIOS) & ", '',"
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_DescrizioneProduttoreHardware.ToString) & "',"
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_DescrizioneModelloHardware.ToString) & "',"
                                                                                        ' Each of the three flag columns gets GUID_SISTEMA
                                                                                        ' with an empty note.
                                                                                        StringaSQL = StringaSQL & " '" & AAA_Funzioni_Visual_Basic.GUID_SISTEMA.ToString() & "', '',"
                                                                                        StringaSQL = StringaSQL & " '" & AAA_Funzioni_Visual_Basic.GUID_SISTEMA.ToString() & "', '',"
                                                                                        StringaSQL = StringaSQL & " '" & AAA_Funzioni_Visual_Basic.GUID_SISTEMA.ToString() & "', '',"
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_IMEI.ToString) & "',"
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_IMEI2.ToString) & "',"
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_PUK.ToString) & "',"
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_PIN.ToString) & "',"
                                                                                        StringaSQL = StringaSQL & " '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_MSISDN.ToString) & "',"
                                                                                        ' The operator SID is rendered as a binary literal
                                                                                        ' for both the modifying and the creating operator.
                                                                                        StringaSQL = StringaSQL & Funzioni_di_conversione.BinaryToSQLString(SIDOperatore) & ","
                                                                                        StringaSQL = StringaSQL & Funzioni_di_conversione.TimeToSQLString(MomentoCorrente) & ","
                                                                                        ' UltimoProgressivoModifica starts at 0. A later
                                                                                        ' change log entry for this record is numbered 1.
                                                                                        StringaSQL = StringaSQL & " 0,"
                                                                                        StringaSQL = StringaSQL & Funzioni_di_conversione.BinaryToSQLString(SIDOperatore) & ","
                                                                                        StringaSQL = StringaSQL & Funzioni_di_conversione.TimeToSQLString(MomentoCorrente) & ")"

                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                        LocalidCommand.Transaction = MyTransaction

                                                                                        ' Step 14 guards the Hardware insert.
                                                                                        NumeroCampoInErrore = 14
                                                                                        Try
                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                        Catch ExceptionInErrore As Exception
                                                                                            SwErroreInTransazione = True
                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                        End Try

                                                                                        If SwErroreInTransazione = False Then
                                                                                            ' ----------------------------------------------------------------------------
                                                                                            ' RICALCOLA I PARAMETRI IN USO
                                                                                            ' ----------------------------------------------------------------------------
                                                                                            GiornoInteroDelProcessoCorrente = DatePart(DateInterval.Day, MomentoCorrente) * MOLTIPLICATORE Mod DIVISORE1
                                                                                            ' These are recomputed from the same
                                                                                            ' MomentoCorrente, so they equal the values sent on
                                                                                            ' the first LX005 call.
                                                                                            MeseInteroDelProcessoCorrente = DatePart(DateInterval.Month, MomentoCorrente) * MOLTIPLICATORE Mod DIVISORE2

                                                                                            ' A new command object is needed, because
                                                                                            ' LocalidCommand now holds the insert.
                                                                                            LocalidCommand = New SqlCommand(StoredProc, Cn)
                                                                                            LocalidCommand.CommandType = CommandType.StoredProcedure
                                                                                            LocalidCommand.Transaction = MyTransaction

                                                                                            NomeParametro = "@I_P01"
                                                                                            PRM = LocalidCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
                                                                                            PRM.Value = GiornoInteroDelProcessoCorrente
                                                                                            PRM.Direction = ParameterDirection.Input

                                                                                            NomeParametro = "@I_P02"
                                                                                            PRM2 = LocalidCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
                                                                                            PRM2.Value = MeseInteroDelProcessoCorrente
                                                                                            PRM2.Direction = ParameterDirection.Input

                                                                                            NomeParametro = "@O_P03"
                                                                                            PRM3 = LocalidCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
                                                                                            PRM3.Direction = ParameterDirection.Output

                                                                                            ' Step 15 guards the second LX005 execution.
                                                                                            NumeroCampoInErrore = 15
                                                                                            Try
                                                                                                LocalidCommand.ExecuteNonQuery()
                                                                                            Catch ExceptionInErrore As Exception
                                                                                                SwErroreInTransazione = True
                                                                                                StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                PipeMessaggi.Send(StringaErrore.ToString)
                                                                                            End Try

                                                                                            If SwErroreInTransazione = False Then
                                                                                                ' CInt on a DBNull output throws into the outer
                                                                                                ' handler with LP: 0015.
                                                                                                NUMEROPRENOTAZIONE = CInt(PRM3.Value)

                                                                                                ' Checked again after the insert. A mismatch rolls
                                                                                                ' back the new record and returns -3.
                                                                                                If NUMEROPRENOTAZIONE = DatePart(DateInterval.Year, MomentoCorrente) * MOLTIPLICATORE Mod DIVISORECORRETTO Then
                                                                                                    ' The blocks are written in a fixed order: services,
                                                                                                    ' software components, hardware components,
                                                                                                    ' interfaces, local administrators, local profiles,
                                                                                                    ' physical disks, logical disks. The first writer
                                                                                                    ' returning False stops the chain, rolls back
                                                                                                    ' everything, including the new Hardware row, and
                                                                                                    ' returns -1.
                                                                                                    If Funzioni_XML.Tran_ScriviBloccoXMLServiziInOggettoHardware(Cn, MyTransaction, StringaErrore, SIDOperatore, MomentoCorrente, SIDOrganizzazioneLimite, SIDHardwareNuovo, Servizi) Then
                                                                                                        If Funzioni_XML.Tran_ScriviBloccoXMLComponentiSoftwareInOggettoHardware(Cn, MyTransaction, StringaErrore, SIDOperatore, MomentoCorrente, SIDOrganizzazioneLimite, SIDHardwareNuovo, ComponentiSoftware) Then
                                                                                                            If Funzioni_XML.Tran_ScriviBloccoXMLComponentiHardwareInOggettoHardware(Cn, MyTransaction, StringaErrore, SIDOperatore, MomentoCorrente, SIDOrganizzazioneLimite, SIDHardwareNuovo, ComponentiHardware) Then
                                                                                                                If Funzioni_XML.Tran_ScriviBloccoXMLInterfacceInOggettoHardware(Cn, MyTransaction, StringaErrore, SIDOperatore, MomentoCorrente, SIDOrganizzazioneLimite, SIDHardwareNuovo, Interfacce) Then
                                                                                                                    If Funzioni_XML.Tran_ScriviBloccoXMLAmministratoriLocaliInOggettoHardware(Cn, MyTransaction, StringaErrore, SIDOperatore, MomentoCorrente, SIDOrganizzazioneLimite, SIDHardwareNuovo, AmministratoriLocali) Then
                                                                                                                        If Funzioni_XML.Tran_ScriviBloccoXMLProfiliLocaliInOggettoHardware(Cn, MyTransaction, StringaErrore, SIDOperatore, MomentoCorrente, SIDOrganizzazioneLimite, SIDHardwareNuovo, ProfiliLocali) Then
                                                                                                                            If Funzioni_XML.Tran_ScriviBloccoXMLDischiFisiciInOggettoHardware(Cn, MyTransaction, StringaErrore, SIDOperatore, MomentoCorrente, SIDOrganizzazioneLimite, SIDHardwareNuovo, DischiFisici) Then
                                                                                                                                If Funzioni_XML.Tran_ScriviBloccoXMLDischiLogiciInOggettoHardware(Cn, MyTransaction, StringaErrore, SIDOperatore, MomentoCorrente, SIDOrganizzazioneLimite, SIDHardwareNuovo, DischiLogici) Then
                                                                                                                                    ' The mail helper gets the same connection and
                                                                                                                                    ' transaction, so its work is kept or undone
                                                                                                                                    ' together with the creation.
                                                                                                                                    SendMessages = New OggettoMail(Cn, MyTransaction, SIDOrganizzazioneLimite)

                                                                                                                                    ' Both outcomes commit. A True result gives 1.
                                                                                                                                    If SendMessages.InviaMessaggi_OggettoHardwareCreazione(CType(GUIDConnettore, Guid), SIDHardwareNuovo) Then
                                                                                                                                        MyTransaction.Commit()
                                                                                                                                        Ritorno = 1
                                                                                                                                    Else
                                                                                                                                        ' The creation is kept even though the messages were
                                                                                                                                        ' not sent. The caller can tell the two cases apart
                                                                                                                                        ' by 19 instead of 1.
                                                                                                                                        MyTransaction.Commit()
                                                                                                                                        Ritorno = 19
                                                                                                                                    End If
                                                                                                                                Else
                                                                                                                                    ' The logical-disk block failed; the creation is
                                                                                                                                    ' undone.
                                                                                                                                    MyTransaction.Rollback()
                                                                                                                                    Ritorno = -1
                                                                                                                                End If
                                                                                                                            Else
                                                                                                                                ' The physical-disk block failed; the creation is
                                                                                                                                ' undone.
                                                                                                                                MyTransaction.Rollback()
                                                                                                                                Ritorno = -1
                                                                                                                            End If
                                                                                                                        Else
                                                                                                                            ' The local-profile block failed; the creation is
                                                                                                                            ' undone.
                                                                                                                            MyTransaction.Rollback()
                                                                                                                            Ritorno = -1
                                                                                                                        End If
                                                                                                                    Else
                                                                                                                        ' The local-administrator block failed; the creation
                                                                                                                        ' is undone.
                                                                                                                        MyTransaction.Rollback()
                                                                                                                        Ritorno = -1
                                                                                                                    End If
                                                                                                                Else
                                                                                                                    ' The interface block failed; the creation is
                                                                                                                    ' undone.
                                                                                                                    MyTransaction.Rollback()
                                                                                                                    Ritorno = -1
                                                                                                                End If
                                                                                                            Else
                                                                                                                ' The hardware-component block failed; the creation
                                                                                                                ' is undone.
                                                                                                                MyTransaction.Rollback()
                                                                                                                Ritorno = -1
                                                                                                            End If
                                                                                                        Else
                                                                                                            ' The software-component block failed; the creation
                                                                                                            ' is undone.
                                                                                                            MyTransaction.Rollback()
                                                                                                            Ritorno = -1
                                                                                                        End If
                                                                                                    Else
                                                                                                        ' The service block failed; the creation is undone.
                                                                                                        MyTransaction.Rollback()
                                                                                                        Ritorno = -1
                                                                                                    End If
                                                                                                Else
                                                                                                    MyTransaction.Rollback()
                                                                                                    ' The second LX005 check failed after the insert, so
                                                                                                    ' the new record is rolled back with -3.
                                                                                                    Ritorno = -3
                                                                                                End If
                                                                                            Else
                                                                                                MyTransaction.Rollback()
                                                                                                ' The second LX005 execution raised an error.
                                                                                                Ritorno = -1
                                                                                            End If
                                                                                        Else
                                                                                            MyTransaction.Rollback()
                                                                                            ' The Hardware insert raised an error.
                                                                                            Ritorno = -1
                                                                                        End If
                                                                                    Else
                                                                                        MyTransaction.Rollback()
                                                                                        ' Linking the approval row raised an error, so the
                                                                                        ' insert was never attempted.
                                                                                        Ritorno = -1
                                                                                    End If
                                                                                Else
                                                                                    ' ------------------------------------------------------------------------
                                                                                    ' LEGGI TUTTE LE INFORMAZIONI NECESSARIE SUL RECORD HARDWARE CORRENTE
                                                                                    ' ------------------------------------------------------------------------
                                                                                    SIDOrganizzazioneCercata = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                                                    ' The column order here must match the index
                                                                                    ' sequence in the reader block below. Adding a
                                                                                    ' column means adding its Get call at the same
                                                                                    ' position.
                                                                                    StringaSQL = "select SIDOrganizzazione,"
                                                                                    StringaSQL = StringaSQL & " SIDHardware,"
                                                                                    StringaSQL = StringaSQL & " NomeNetBIOS,"
                                                                                    StringaSQL = StringaSQL & " DominioWorkgroup,"
                                                                                    StringaSQL = StringaSQL & " NomeSistemaOperativo,"
                                                                                    StringaSQL = StringaSQL & " VersioneSistemaOperativo,"
                                                                                    StringaSQL = StringaSQL & " ServicePackSistemaOperativo,"
                                                                                    StringaSQL = StringaSQL & " LinguaSistemaOperativo,"
                                                                                    StringaSQL = StringaSQL & " RAM,"
                                                                                    StringaSQL = StringaSQL & " TipoCPU,"
                                                                                    StringaSQL = StringaSQL & " NumeroCPU,"
                                                                                    StringaSQL = StringaSQL & " NumeroCore,"
                                                                                    StringaSQL = StringaSQL & " NumeroVCPU,"
                                                                                    StringaSQL = StringaSQL & " VelocitàCPU,"
                                                                                    StringaSQL = StringaSQL & " SerialNumber,"
                                                                                    StringaSQL = StringaSQL & " SerialNumberRilevato,"
                                                                                    StringaSQL = StringaSQL & " SerialNumber2,"
                                                                                    StringaSQL = StringaSQL & " VersioneBIOS,"
                                                                                    StringaSQL = StringaSQL & " DataBIOS,"
                                                                                    StringaSQL = StringaSQL & " Matricola,"
                                                                                    StringaSQL = StringaSQL & " MatricolaRilevata,"
                                                                                    StringaSQL = StringaSQL & " UUID,"
                                                                                    StringaSQL = StringaSQL & " UUIDRilevato,"
                                                                                    StringaSQL = StringaSQL & " DescrizioneProduttoreRilevata,"
                                                                                    StringaSQL = StringaSQL & " DescrizioneModelloRilevata,"
                                                                                    StringaSQL = StringaSQL & " IMEI,"
                                                                                    StringaSQL = StringaSQL & " IMEI2,"
                                                                                    StringaSQL = StringaSQL & " PUK,"
                                                                                    StringaSQL = StringaSQL & " PIN,"
                                                                                    StringaSQL = StringaSQL & " MSISDN,"
                                                                                    StringaSQL = StringaSQL & " Note,"
                                                                                    StringaSQL = StringaSQL & " UltimoProgressivoModifica"
                                                                                    StringaSQL = StringaSQL & " from Hardware"

                                                                                    ' A record linked to the approval row is found by
                                                                                    ' its SIDHardware. Otherwise the uniqueness text
                                                                                    ' built from the header decides which record
                                                                                    ' matches.
                                                                                    If SIDHardwareCercato <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                                                                        StringaSQL = StringaSQL & " where SIDHardware = '" & SIDHardwareCercato.ToString & "'"
                                                                                    Else
                                                                                        ' The fragment goes right after "from Hardware", so
                                                                                        ' it must supply the whole filtering clause of this
                                                                                        ' query.
                                                                                        StringaSQL = StringaSQL & " " & StringaInConnessioneBidirezionaleDaControllare
                                                                                    End If

                                                                                    LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                    LocalidCommand.Transaction = MyTransaction

                                                                                    ' Step 16 guards the Hardware lookup.
                                                                                    NumeroCampoInErrore = 16
                                                                                    Try
                                                                                        Mydrd = LocalidCommand.ExecuteReader()
                                                                                    Catch ExceptionInErrore As Exception
                                                                                        SwErroreInTransazione = True
                                                                                        StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                        PipeMessaggi.Send(StringaErrore.ToString)
                                                                                    End Try

                                                                                    If SwErroreInTransazione = False Then
                                                                                        With Mydrd
                                                                                            ' Only the first returned row is read. If the filter
                                                                                            ' matches several records, only that one is updated.
                                                                                            If .HasRows Then
                                                                                                .Read()
                                                                                                LL = 0
                                                                                                ' The organization and hardware ids read here
                                                                                                ' identify the row for the update and for every log
                                                                                                ' row that follows.
                                                                                                SIDOrganizzazioneCercata = .GetGuid(LL)
                                                                                                LL = LL + 1
                                                                                                SIDHardwareCercato = .GetGuid(LL)
                                                                                                LL = LL + 1
                                                                                                ' Each GetString throws on DBNull. A null text
                                                                                                ' column in the stored record ends the call through
                                                                                                ' the outer handler with LP: 0016 and -1.
                                                                                                NomeNetBIOSPrec = .GetString(LL).Trim()
                                                                                                LL = LL + 1
                                                                                                NomeWorkgroupPrec = .GetString(LL).Trim()
                                                                                                LL = LL + 1
                                                                                                NomeSistemaOperativoPrec = .GetString(LL).Trim()
                                                                                                LL = LL + 1
                                                                                                VersioneSistemaOperativoPrec = .GetString(LL).Trim()
                                                                                                LL = LL + 1
                                                                                                ServicePackSistemaOperativoPrec = .GetString(LL).Trim()
                                                                                                LL = LL + 1
                                                                                                LinguaSistemaOperativoPrec = .GetString(LL).Trim()
                                                                                                LL = LL + 1
                                                                                                ' The typed getters must match the column types: RAM
                                                                                                ' is 64-bit, and CPU count, cores, virtual CPUs and
                                                                                                ' speed are 16-bit.
                                                                                                RAMPrec = .GetInt64(LL)
                                                                                                LL = LL + 1
                                                                                                TipoCPUPrec = .GetString(LL).Trim()
                                                                                                LL = LL + 1
                                                                                                NumeroCPUPrec = .GetInt16(LL)
                                                                                                LL = LL + 1
                                                                                                NumeroCorePrec = .GetInt16(LL)
                                                                                                LL = LL + 1
                                                                                                NumeroVCPUPrec = .GetInt16(LL)
                                                                                                LL = LL + 1
                                                                                                VelocitàCPUPrec = .GetInt16(LL)
                                                                                                LL = LL + 1
                                                                                                SerialNumberPrec = .GetString(LL).Trim()
                                                                                                LL = LL + 1
                                                                                                SerialNumberRilevatoPrec = .GetString(LL).Trim()
                                                                                                LL = LL + 1
                                                                                                SerialNumber2Prec = .GetString(LL).Trim()
                                                                                                LL = LL + 1
                                                                                                ' The trimmed string is stored into a SqlString,
                                                                                                ' matching the declaration of this previous value.
                                                                                                VersioneBIOSPrec = .GetString(LL).Trim()
                                                                                                LL = LL + 1
                                                                                                ' Kept as a SqlDateTime, so the BIOS date comparison
                                                                                                ' below uses SqlDateTime equality.
                                                                                                DataBIOSPrec = .GetDateTime(LL)
                                                                                                LL = LL + 1
                                                                                                MatricolaPrec = .GetString(LL).Trim()
                                                                                                LL = LL + 1
                                                                                                MatricolaRilevataPrec = .GetString(LL).Trim()
                                                                                                LL = LL + 1
                                                                                                UUIDPrec = .GetGuid(LL)
                                                                                                LL = LL + 1
                                                                                                UUIDRilevatoPrec = .GetGuid(LL)
                                                                                                LL = LL + 1
                                                                                                DescrizioneProduttoreRilevataPrec = .GetString(LL).Trim()
                                                                                                LL = LL + 1
                                                                                                DescrizioneModelloRilevataPrec = .GetString(LL).Trim()
                                                                                                LL = LL + 1
                                                                                                IMEIPrec = .GetString(LL).Trim()
                                                                                                LL = LL + 1
                                                                                                IMEI2Prec = .GetString(LL).Trim()
                                                                                                LL = LL + 1
                                                                                                PUKPrec = .GetString(LL).Trim()
                                                                                                LL = LL + 1
                                                                                                PINPrec = .GetString(LL).Trim()
                                                                                                LL = LL + 1
                                                                                                MSISDNPrec = .GetString(LL).Trim()
                                                                                                LL = LL + 1
                                                                                                NotePrec = .GetString(LL).Trim()
                                                                                                LL = LL + 1
                                                                                                ' The record's current change number, incremented
                                                                                                ' only if a change log entry is written.
                                                                                                ProgressivoModificaHardware = .GetInt32(LL)
                                                                                            End If
                                                                                            ' Closed before the update command runs on the same
                                                                                            ' connection.
                                                                                            .Close()
                                                                                        End With

                                                                                        ' A found row has a real organization id. No match
                                                                                        ' rolls back with -8.
                                                                                        If SIDOrganizzazioneCercata <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                                                                            ' Starts False. Any tracked field that differs below
                                                                                            ' sets it.
                                                                                            SwGeneraModifica = False
                                                                                            ' Each optional fragment ends with a comma, and the
                                                                                            ' three fixed assignments at the end close the list.
                                                                                            ' The statement is therefore valid for any set of
                                                                                            ' found attributes: with only RAM found it reads
                                                                                            ' "set RAM = 8192, SIDOperatoreModifica = ...,
                                                                                            ' DataUltimoAggiornamentoAutomatico = ...,
                                                                                            ' DataModifica = ...".
                                                                                            StringaSQL = "update Hardware"
                                                                                            StringaSQL = StringaSQL & " set"

                                                                                            ' -------------------------------------------------------------------------
                                                                                            ' AGGIORNA LE INFORMAZIONI SOLO SE RICHIESTE
                                                                                            ' -------------------------------------------------------------------------
                                                                                            If Trova_ObjectHeader_DataUltimaLogin Then
                                                                                                ' Last-login date, login and user name are written
                                                                                                ' when present but never set SwGeneraModifica.
                                                                                                ' Changes in these alone produce no change log
                                                                                                ' entry.
                                                                                                StringaSQL = StringaSQL & "   DataUltimaLogin = " & Funzioni_di_conversione.TimeToSQLString(ValoreObjectHeader_DataUltimaLogin) & ","
                                                                                            End If

                                                                                            If Trova_ObjectHeader_LoginUtente Then
                                                                                                StringaSQL = StringaSQL & "   LoginUtente = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_LoginUtente.ToString) & "',"
                                                                                            End If

                                                                                            If Trova_ObjectHeader_NomeUtente Then
                                                                                                StringaSQL = StringaSQL & "   NomeUtente = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_NomeUtente.ToString) & "',"
                                                                                            End If

                                                                                            ' The NetBIOS name is always rewritten when present.
                                                                                            ' The change test upper-cases both sides, so stored
                                                                                            ' "pc01" against "PC01" is not a change.
                                                                                            If Trova_ObjectHeader_NomeNetBIOS Then
                                                                                                StringaSQL = StringaSQL & "  NomeNetBIOS = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_NomeNetBIOS.ToString.Trim) & "',"
                                                                                                If UCase(NomeNetBIOSPrec.Trim) <> UCase(ValoreObjectHeader_NomeNetBIOS.ToString.Trim) Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            ' The domain is compared ignoring case, like the
                                                                                            ' NetBIOS name.
                                                                                            If Trova_ObjectHeader_DominioWorkgroup Then
                                                                                                StringaSQL = StringaSQL & "  DominioWorkgroup = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_DominioWorkgroup.ToString.Trim) & "',"
                                                                                                If UCase(NomeWorkgroupPrec.Trim) <> UCase(ValoreObjectHeader_DominioWorkgroup.ToString.Trim) Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            ' The operating system fields compare trimmed text
                                                                                            ' with case kept, so "Windows" against "windows"
                                                                                            ' counts as a change.
                                                                                            If Trova_ObjectHeader_NomeSistemaOperativo Then
                                                                                                StringaSQL = StringaSQL & "  NomeSistemaOperativo = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_NomeSistemaOperativo.ToString.Trim) & "',"
                                                                                                If NomeSistemaOperativoPrec.Trim <> ValoreObjectHeader_NomeSistemaOperativo.ToString.Trim Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            If Trova_ObjectHeader_VersioneSistemaOperativo Then
                                                                                                StringaSQL = StringaSQL & "  VersioneSistemaOperativo = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_VersioneSistemaOperativo.ToString.Trim) & "',"
                                                                                                If VersioneSistemaOperativoPrec.Trim <> ValoreObjectHeader_VersioneSistemaOperativo.ToString.Trim Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            If Trova_ObjectHeader_ServicePackSistemaOperativo Then
                                                                                                StringaSQL = StringaSQL & "  ServicePackSistemaOperativo = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_ServicePackSistemaOperativo.ToString.Trim) & "',"
                                                                                                If ServicePackSistemaOperativoPrec.Trim <> ValoreObjectHeader_ServicePackSistemaOperativo.ToString.Trim Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            If Trova_ObjectHeader_LinguaSistemaOperativo Then
                                                                                                StringaSQL = StringaSQL & "  LinguaSistemaOperativo = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_LinguaSistemaOperativo.ToString.Trim) & "',"
                                                                                                If LinguaSistemaOperativoPrec.Trim <> ValoreObjectHeader_LinguaSistemaOperativo.ToString.Trim Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            ' The stored Int64 is compared with the SqlInt64
                                                                                            ' header value. 8192 against 16384 sets the change
                                                                                            ' flag.
                                                                                            If Trova_ObjectHeader_RAM Then
                                                                                                StringaSQL = StringaSQL & "  RAM = " & ValoreObjectHeader_RAM.ToString() & ","
                                                                                                If RAMPrec <> ValoreObjectHeader_RAM Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            If Trova_ObjectHeader_TipoCPU Then
                                                                                                StringaSQL = StringaSQL & "  TipoCPU = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_TipoCPU.ToString.Trim) & "',"
                                                                                                If TipoCPUPrec.Trim <> ValoreObjectHeader_TipoCPU.ToString.Trim Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            ' The CPU counters and speed are compared
                                                                                            ' numerically against the stored 16-bit values.
                                                                                            If Trova_ObjectHeader_NumeroCPU Then
                                                                                                StringaSQL = StringaSQL & "   NumeroCPU = " & ValoreObjectHeader_NumeroCPU.ToString() & ","
                                                                                                If NumeroCPUPrec <> ValoreObjectHeader_NumeroCPU Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            If Trova_ObjectHeader_NumeroCore Then
                                                                                                StringaSQL = StringaSQL & "   NumeroCore = " & ValoreObjectHeader_NumeroCore.ToString() & ","
                                                                                                If NumeroCorePrec <> ValoreObjectHeader_NumeroCore Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            If Trova_ObjectHeader_NumeroVCPU Then
                                                                                                StringaSQL = StringaSQL & "   NumeroVCPU = " & ValoreObjectHeader_NumeroVCPU.ToString() & ","
                                                                                                If NumeroVCPUPrec <> ValoreObjectHeader_NumeroVCPU Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            If Trova_ObjectHeader_VelocitàCPU Then
                                                                                                StringaSQL = StringaSQL & "   VelocitàCPU = " & ValoreObjectHeader_VelocitàCPU.ToString() & ","
                                                                                                If VelocitàCPUPrec <> ValoreObjectHeader_VelocitàCPU Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            ' Two rules apply to the serial. The declared
                                                                                            ' SerialNumber is filled only when it was empty and
                                                                                            ' the header has one, while SerialNumberRilevato
                                                                                            ' always takes the header value. Stored "ABC" with
                                                                                            ' detected "XYZ" keeps SerialNumber "ABC" and sets
                                                                                            ' SerialNumberRilevato to "XYZ".
                                                                                            If Trova_ObjectHeader_SerialNumberRilevato Then
                                                                                                If SerialNumberPrec.Trim = "" And ValoreObjectHeader_SerialNumber.ToString.Trim <> "" Then
                                                                                                    StringaSQL = StringaSQL & "   SerialNumber = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_SerialNumber.ToString) & "',"
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                                ' The detected serial is compared ignoring case, so
                                                                                                ' "abc123" against "ABC123" is not a change.
                                                                                                StringaSQL = StringaSQL & "   SerialNumberRilevato = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_SerialNumber.ToString) & "',"
                                                                                                If UCase(SerialNumberRilevatoPrec.Trim) <> UCase(ValoreObjectHeader_SerialNumber.ToString.Trim) Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            ' SerialNumber2 has only the fill-if-empty rule. A
                                                                                            ' header value never overwrites a stored non-empty
                                                                                            ' one.
                                                                                            If Trova_ObjectHeader_SerialNumber2Rilevato Then
                                                                                                If SerialNumber2Prec.Trim = "" And ValoreObjectHeader_SerialNumber2.ToString.Trim <> "" Then
                                                                                                    StringaSQL = StringaSQL & "   SerialNumber2 = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_SerialNumber2.ToString) & "',"
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            ' The BIOS version is compared as trimmed text with
                                                                                            ' case kept.
                                                                                            If Trova_ObjectHeader_VersioneBIOS Then
                                                                                                StringaSQL = StringaSQL & "   VersioneBIOS = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_VersioneBIOS.ToString.Trim) & "',"
                                                                                                If VersioneBIOSPrec.ToString.Trim <> ValoreObjectHeader_VersioneBIOS.ToString.Trim Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            ' The BIOS date is compared as SqlDateTime. A header
                                                                                            ' without the attribute leaves the stored date
                                                                                            ' alone.
                                                                                            If Trova_ObjectHeader_DataBIOS Then
                                                                                                StringaSQL = StringaSQL & "   DataBIOS = " & Funzioni_di_conversione.TimeToSQLString(ValoreObjectHeader_DataBIOS) & ","
                                                                                                If DataBIOSPrec <> ValoreObjectHeader_DataBIOS Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            ' Matricola follows the serial pattern: the declared
                                                                                            ' value is filled only when empty, and
                                                                                            ' MatricolaRilevata is always overwritten and
                                                                                            ' compared ignoring case.
                                                                                            If Trova_ObjectHeader_MatricolaRilevata Then
                                                                                                If MatricolaPrec.Trim = "" And ValoreObjectHeader_Matricola.ToString.Trim <> "" Then
                                                                                                    StringaSQL = StringaSQL & "   Matricola = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_Matricola.ToString) & "',"
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                                StringaSQL = StringaSQL & "   MatricolaRilevata = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_Matricola.ToString) & "',"
                                                                                                If UCase(MatricolaRilevataPrec.Trim) <> UCase(ValoreObjectHeader_Matricola.ToString.Trim) Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            ' The declared UUID is filled only when the stored
                                                                                            ' one is GUID_NULLO and the header brings a real
                                                                                            ' one.
                                                                                            If Trova_ObjectHeader_UUIDRilevato Then
                                                                                                If UUIDPrec = AAA_Funzioni_Visual_Basic.GUID_NULLO And ValoreObjectHeader_UUID <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                                                                                    StringaSQL = StringaSQL & "   UUID = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_UUID.ToString) & "',"
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                                ' The detected UUID is always overwritten, and any
                                                                                                ' difference counts as a change.
                                                                                                StringaSQL = StringaSQL & "   UUIDRilevato = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_UUID.ToString) & "',"
                                                                                                If UUIDRilevatoPrec <> ValoreObjectHeader_UUID Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            ' The manufacturer and model descriptions are
                                                                                            ' compared as trimmed text with case kept.
                                                                                            If Trova_ObjectHeader_DescrizioneProduttoreHardwareRilevata Then
                                                                                                StringaSQL = StringaSQL & "   DescrizioneProduttoreRilevata = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_DescrizioneProduttoreHardware.ToString) & "',"
                                                                                                If DescrizioneProduttoreRilevataPrec.Trim <> ValoreObjectHeader_DescrizioneProduttoreHardware.ToString.Trim Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            If Trova_ObjectHeader_DescrizioneModelloHardwareRilevata Then
                                                                                                StringaSQL = StringaSQL & "   DescrizioneModelloRilevata = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_DescrizioneModelloHardware.ToString) & "',"
                                                                                                If DescrizioneModelloRilevataPrec.Trim <> ValoreObjectHeader_DescrizioneModelloHardware.ToString.Trim Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            ' IMEI and IMEI2 are written when present and
                                                                                            ' compared as trimmed text.
                                                                                            If Trova_ObjectHeader_IMEIRilevato Then
                                                                                                StringaSQL = StringaSQL & "   IMEI = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_IMEI.ToString) & "',"
                                                                                                If IMEIPrec.Trim <> ValoreObjectHeader_IMEI.ToString.Trim Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            If Trova_ObjectHeader_IMEI2Rilevato Then
                                                                                                StringaSQL = StringaSQL & "   IMEI2 = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_IMEI2.ToString) & "',"
                                                                                                If IMEI2Prec.Trim <> ValoreObjectHeader_IMEI2.ToString.Trim Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            ' PUK and PIN are written when present and compared
                                                                                            ' as trimmed text.
                                                                                            If Trova_ObjectHeader_PUKRilevato Then
                                                                                                StringaSQL = StringaSQL & "   PUK = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_PUK.ToString) & "',"
                                                                                                If PUKPrec.Trim <> ValoreObjectHeader_PUK.ToString.Trim Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            If Trova_ObjectHeader_PINRilevato Then
                                                                                                StringaSQL = StringaSQL & "   PIN = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_PIN.ToString) & "',"
                                                                                                If PINPrec.Trim <> ValoreObjectHeader_PIN.ToString.Trim Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            If Trova_ObjectHeader_MSISDN Then
                                                                                                StringaSQL = StringaSQL & "   MSISDN = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_MSISDN.ToString) & "',"
                                                                                                If MSISDNPrec.Trim <> ValoreObjectHeader_MSISDN.ToString.Trim Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            ' Note was not shortened at parse time, so the full
                                                                                            ' header text is written.
                                                                                            If Trova_ObjectHeader_Note Then
                                                                                                StringaSQL = StringaSQL & "   Note = '" & Funzioni_di_conversione.FormattaStringaPerQuerySQL(ValoreObjectHeader_Note.ToString) & "',"
                                                                                                If NotePrec.Trim <> ValoreObjectHeader_Note.ToString.Trim Then
                                                                                                    SwGeneraModifica = True
                                                                                                End If
                                                                                            End If

                                                                                            ' These three assignments are always appended, which
                                                                                            ' also keeps the SET list valid when no header
                                                                                            ' attribute was found.
                                                                                            StringaSQL = StringaSQL & "   SIDOperatoreModifica = " & Funzioni_di_conversione.BinaryToSQLString(SIDOperatore) & ","
                                                                                            StringaSQL = StringaSQL & "   DataUltimoAggiornamentoAutomatico = " & Funzioni_di_conversione.TimeToSQLString(MomentoCorrente) & ","
                                                                                            StringaSQL = StringaSQL & "   DataModifica = " & Funzioni_di_conversione.TimeToSQLString(MomentoCorrente)
                                                                                            ' The row is targeted by the ids read back from the
                                                                                            ' lookup, not by the caller's organization limit.
                                                                                            StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazioneCercata.ToString & "'"
                                                                                            StringaSQL = StringaSQL & "   and SIDHardware = '" & SIDHardwareCercato.ToString & "'"

                                                                                            LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                            LocalidCommand.Transaction = MyTransaction

                                                                                            ' Step 17 guards the Hardware update.
                                                                                            NumeroCampoInErrore = 17
                                                                                            Try
                                                                                                LocalidCommand.ExecuteNonQuery()
                                                                                            Catch ExceptionInErrore As Exception
                                                                                                SwErroreInTransazione = True
                                                                                                StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                PipeMessaggi.Send(StringaErrore.ToString)
                                                                                            End Try

                                                                                            If SwErroreInTransazione = False Then
                                                                                                ' The same writer chain as in the insert path,
                                                                                                ' applied to the existing record's ids. Any False
                                                                                                ' result rolls back the field update too.
                                                                                                If Funzioni_XML.Tran_ScriviBloccoXMLServiziInOggettoHardware(Cn, MyTransaction, StringaErrore, SIDOperatore, MomentoCorrente, SIDOrganizzazioneCercata, SIDHardwareCercato, Servizi) Then
                                                                                                    If Funzioni_XML.Tran_ScriviBloccoXMLComponentiSoftwareInOggettoHardware(Cn, MyTransaction, StringaErrore, SIDOperatore, MomentoCorrente, SIDOrganizzazioneCercata, SIDHardwareCercato, ComponentiSoftware) Then
                                                                                                        If Funzioni_XML.Tran_ScriviBloccoXMLComponentiHardwareInOggettoHardware(Cn, MyTransaction, StringaErrore, SIDOperatore, MomentoCorrente, SIDOrganizzazioneCercata, SIDHardwareCercato, ComponentiHardware) Then
                                                                                                            If Funzioni_XML.Tran_ScriviBloccoXMLInterfacceInOggettoHardware(Cn, MyTransaction, StringaErrore, SIDOperatore, MomentoCorrente, SIDOrganizzazioneCercata, SIDHardwareCercato, Interfacce) Then
                                                                                                                If Funzioni_XML.Tran_ScriviBloccoXMLAmministratoriLocaliInOggettoHardware(Cn, MyTransaction, StringaErrore, SIDOperatore, MomentoCorrente, SIDOrganizzazioneCercata, SIDHardwareCercato, AmministratoriLocali) Then
                                                                                                                    If Funzioni_XML.Tran_ScriviBloccoXMLProfiliLocaliInOggettoHardware(Cn, MyTransaction, StringaErrore, SIDOperatore, MomentoCorrente, SIDOrganizzazioneCercata, SIDHardwareCercato, ProfiliLocali) Then
                                                                                                                        If Funzioni_XML.Tran_ScriviBloccoXMLDischiFisiciInOggettoHardware(Cn, MyTransaction, StringaErrore, SIDOperatore, MomentoCorrente, SIDOrganizzazioneCercata, SIDHardwareCercato, DischiFisici) Then
                                                                                                                            If Funzioni_XML.Tran_ScriviBloccoXMLDischiLogiciInOggettoHardware(Cn, MyTransaction, StringaErrore, SIDOperatore, MomentoCorrente, SIDOrganizzazioneCercata, SIDHardwareCercato, DischiLogici) Then
                                                                                                                                ' When nothing tracked changed, the update and
                                                                                                                                ' blocks are committed with 2 and no log is written.
                                                                                                                                If SwGeneraModifica Then
                                                                                                                                    ' With logging off for the organization, changes are
                                                                                                                                    ' committed with 2 and no log.
                                                                                                                                    If SwGeneraLogModifiche Then
                                                                                                                                        ' Log rows may only be written on the organization's
                                                                                                                                        ' designated server. On any other server the whole
                                                                                                                                        ' update, blocks included, is rolled back with -56.
                                                                                                                                        If UCase(HardwareServerModifica.Trim) = UCase(NomeServerCorrente.Trim) Then
                                                                                                                                            ' The new entry number is one above the stored
                                                                                                                                            ' counter: stored 4 gives entry 5. The header row,
                                                                                                                                            ' every detail row and the final counter update all
                                                                                                                                            ' use that number.
                                                                                                                                            ProgressivoModificaHardware = ProgressivoModificaHardware + 1

                                                                                                                                            ' The header row of the log entry records who
                                                                                                                                            ' changed the record and when. Detail rows for
                                                                                                                                            ' individual fields follow with the same entry
                                                                                                                                            ' number.
                                                                                                                                            StringaSQL = " insert into HardwareLogModifiche"
                                                                                                                                            StringaSQL = StringaSQL & " (SIDOrganizzazione, SIDHardware, ProgressivoModifica,"
                                                                                                                                            StringaSQL = StringaSQL & " DataModifica, SIDOperatoreModifica)"
                                                                                                                                            StringaSQL = StringaSQL & " values('" & SIDOrganizzazioneCercata.ToString & "',"
                                                                                                                                            StringaSQL = StringaSQL & " '" & SIDHardwareCercato.ToString & "',"
                                                                                                                                            StringaSQL = StringaSQL & ProgressivoModificaHardware & ","
                                                                                                                                            StringaSQL = StringaSQL & Funzioni_di_conversione.TimeToSQLString(MomentoCorrente) & ","
                                                                                                                                            StringaSQL = StringaSQL & Funzioni_di_conversione.BinaryToSQLString(SIDOperatore) & ")"

                                                                                                                                            LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                            LocalidCommand.Transaction = MyTransaction

                                                                                                                                            ' Step 18 guards the log header insert.
                                                                                                                                            NumeroCampoInErrore = 18
                                                                                                                                            Try
                                                                                                                                                LocalidCommand.ExecuteNonQuery()
                                                                                                                                            Catch ExceptionInErrore As Exception
                                                                                                                                                SwErroreInTransazione = True
                                                                                                                                                StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                            End Try

                                                                                                                                            If SwErroreInTransazione = False Then
                                                                                                                                                ' The detail-row flag starts clear, so the first
                                                                                                                                                ' detail insert below is always attempted.
                                                                                                                                                SwErroreInLogModifiche = False

                                                                                                                                                ' Each detail block below runs only while no earlier
                                                                                                                                                ' detail insert has failed. Its condition repeats
                                                                                                                                                ' the field's change test and adds the
                                                                                                                                                ' header-presence flag, so a field absent from the
                                                                                                                                                ' header gets no detail row.
                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The name test here only trims, so it keeps case.
                                                                                                                                                    ' Old and new text go to the text log builder tagged
                                                                                                                                                    ' as the NetBIOS field; step 19.
                                                                                                                                                    If Trova_ObjectHeader_NomeNetBIOS And Trim(NomeNetBIOSPrec) <> Trim(ValoreObjectHeader_NomeNetBIOS.ToString()) Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoNomeNetBIOS, NomeNetBIOSPrec, ValoreObjectHeader_NomeNetBIOS.ToString())
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 19
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The domain detail compares trimmed upper-cased
                                                                                                                                                    ' text, like the change test above; step 20.
                                                                                                                                                    If Trova_ObjectHeader_DominioWorkgroup And Trim(UCase(NomeWorkgroupPrec.ToString())) <> Trim(UCase(ValoreObjectHeader_DominioWorkgroup.ToString())) Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoDominioWorkgroup, NomeWorkgroupPrec, ValoreObjectHeader_DominioWorkgroup.ToString())
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 20
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The operating system name detail keeps case, and
                                                                                                                                                    ' CStr turns the SqlString into the new value text;
                                                                                                                                                    ' step 21.
                                                                                                                                                    If Trova_ObjectHeader_NomeSistemaOperativo And Trim(NomeSistemaOperativoPrec) <> Trim(ValoreObjectHeader_NomeSistemaOperativo.ToString()) Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoNomeSistemaOperativo, NomeSistemaOperativoPrec, CStr(ValoreObjectHeader_NomeSistemaOperativo))
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 21
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The operating system version detail; step 22.
                                                                                                                                                    If Trova_ObjectHeader_VersioneSistemaOperativo And Trim(VersioneSistemaOperativoPrec) <> Trim(ValoreObjectHeader_VersioneSistemaOperativo.ToString()) Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoVersioneSistemaOperativo, VersioneSistemaOperativoPrec, CStr(ValoreObjectHeader_VersioneSistemaOperativo))
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 22
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The service pack detail; step 23.
                                                                                                                                                    If Trova_ObjectHeader_ServicePackSistemaOperativo And Trim(ServicePackSistemaOperativoPrec) <> Trim(ValoreObjectHeader_ServicePackSistemaOperativo.ToString()) Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoServicePackSistemaOperativo, ServicePackSistemaOperativoPrec, CStr(ValoreObjectHeader_ServicePackSistemaOperativo))
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 23
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The language detail; step 24.
                                                                                                                                                    If Trova_ObjectHeader_LinguaSistemaOperativo And Trim(LinguaSistemaOperativoPrec) <> Trim(ValoreObjectHeader_LinguaSistemaOperativo.ToString()) Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoLinguaSistemaOperativo, LinguaSistemaOperativoPrec, CStr(ValoreObjectHeader_LinguaSistemaOperativo))
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 24
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The RAM detail passes both numbers as text, so
                                                                                                                                                    ' 8192 to 16384 is logged as "8192" and "16384";
                                                                                                                                                    ' step 25.
                                                                                                                                                    If Trova_ObjectHeader_RAM And RAMPrec <> ValoreObjectHeader_RAM Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoRAM, RAMPrec.ToString(), ValoreObjectHeader_RAM.ToString())
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 25
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The CPU type detail; step 26.
                                                                                                                                                    If Trova_ObjectHeader_TipoCPU And Trim(TipoCPUPrec) <> Trim(ValoreObjectHeader_TipoCPU.ToString()) Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoTipoCPU, TipoCPUPrec, CStr(ValoreObjectHeader_TipoCPU))
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 26
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The CPU count detail, with numbers converted to
                                                                                                                                                    ' text; step 27.
                                                                                                                                                    If Trova_ObjectHeader_NumeroCPU And NumeroCPUPrec <> ValoreObjectHeader_NumeroCPU Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoNumeroCPU, NumeroCPUPrec.ToString(), ValoreObjectHeader_NumeroCPU.ToString())
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 27
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The core count detail; step 28.
                                                                                                                                                    If Trova_ObjectHeader_NumeroCore And NumeroCorePrec <> ValoreObjectHeader_NumeroCore Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoNumeroCore, NumeroCorePrec.ToString(), ValoreObjectHeader_NumeroCore.ToString())
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 28
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The virtual CPU count detail; step 29.
                                                                                                                                                    If Trova_ObjectHeader_NumeroVCPU And NumeroVCPUPrec <> ValoreObjectHeader_NumeroVCPU Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoNumeroVCPU, NumeroVCPUPrec.ToString(), ValoreObjectHeader_NumeroVCPU.ToString())
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 29
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The CPU speed detail; step 30.
                                                                                                                                                    If Trova_ObjectHeader_VelocitàCPU And VelocitàCPUPrec <> ValoreObjectHeader_VelocitàCPU Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoVelocitàCPU, VelocitàCPUPrec.ToString(), ValoreObjectHeader_VelocitàCPU.ToString())
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 30
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The detected serial detail ignores case, like its
                                                                                                                                                    ' change test; step 31.
                                                                                                                                                    If Trova_ObjectHeader_SerialNumberRilevato And Trim(UCase(SerialNumberRilevatoPrec.ToString())) <> Trim(UCase(ValoreObjectHeader_SerialNumber.ToString())) Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoSerialNumberRilevato, SerialNumberRilevatoPrec, CStr(ValoreObjectHeader_SerialNumber))
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 31
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The BIOS version detail passes both values
                                                                                                                                                    ' trimmed; step 32.
                                                                                                                                                    If Trova_ObjectHeader_VersioneBIOS And VersioneBIOSPrec.ToString().Trim() <> ValoreObjectHeader_VersioneBIOS.ToString().Trim() Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoVersioneBIOS, VersioneBIOSPrec.ToString().Trim(), ValoreObjectHeader_VersioneBIOS.ToString().Trim())
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 32
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The BIOS date uses the date log builder. Both
                                                                                                                                                    ' values are converted to DateTime before the call;
                                                                                                                                                    ' step 33.
                                                                                                                                                    If Trova_ObjectHeader_DataBIOS And DataBIOSPrec <> ValoreObjectHeader_DataBIOS Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareData(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoDataBIOS, CType(DataBIOSPrec, DateTime), CType(ValoreObjectHeader_DataBIOS, DateTime))
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 33
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The detected Matricola detail ignores case; step
                                                                                                                                                    ' 34.
                                                                                                                                                    If Trova_ObjectHeader_MatricolaRilevata And Trim(UCase(MatricolaRilevataPrec.ToString())) <> Trim(UCase(ValoreObjectHeader_Matricola.ToString())) Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoMatricolaRilevata, MatricolaRilevataPrec, CStr(ValoreObjectHeader_Matricola))
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 34
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The detected UUID detail logs both GUIDs as text;
                                                                                                                                                    ' step 35.
                                                                                                                                                    If Trova_ObjectHeader_UUIDRilevato And UUIDRilevatoPrec <> ValoreObjectHeader_UUID Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoUUIDRilevato, UUIDRilevatoPrec.ToString(), ValoreObjectHeader_UUID.ToString())
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 35
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' A declared serial detail is written only when the
                                                                                                                                                    ' fill-if-empty rule above applied, with the empty
                                                                                                                                                    ' old value and the new serial; step 36.
                                                                                                                                                    If Trova_ObjectHeader_SerialNumberRilevato And Trim(UCase(SerialNumberPrec.ToString())) = "" And Trim(ValoreObjectHeader_SerialNumber.ToString()) <> "" Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoSerialNumber, SerialNumberPrec, CStr(ValoreObjectHeader_SerialNumber))
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 36
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' A declared Matricola detail follows the same
                                                                                                                                                    ' fill-if-empty condition; step 37.
                                                                                                                                                    If Trova_ObjectHeader_MatricolaRilevata And Trim(UCase(MatricolaPrec.ToString())) = "" And Trim(ValoreObjectHeader_Matricola.ToString()) <> "" Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoMatricola, MatricolaPrec, CStr(ValoreObjectHeader_Matricola))
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 37
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' A declared UUID detail is written only when a
                                                                                                                                                    ' GUID_NULLO UUID was filled from the header; step
                                                                                                                                                    ' 38.
                                                                                                                                                    If Trova_ObjectHeader_UUIDRilevato And UUIDPrec = AAA_Funzioni_Visual_Basic.GUID_NULLO And ValoreObjectHeader_UUID <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoUUID, UUIDPrec.ToString(), ValoreObjectHeader_UUID.ToString())
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 38
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The detected manufacturer detail; step 39.
                                                                                                                                                    If Trova_ObjectHeader_DescrizioneProduttoreHardwareRilevata And Trim(DescrizioneProduttoreRilevataPrec) <> Trim(ValoreObjectHeader_DescrizioneProduttoreHardware.ToString()) Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoDescrizioneProduttoreRilevata, DescrizioneProduttoreRilevataPrec, CStr(ValoreObjectHeader_DescrizioneProduttoreHardware))
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 39
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The detected model detail; step 40.
                                                                                                                                                    If Trova_ObjectHeader_DescrizioneModelloHardwareRilevata And Trim(DescrizioneModelloRilevataPrec) <> Trim(ValoreObjectHeader_DescrizioneModelloHardware.ToString()) Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoDescrizioneModelloRilevata, DescrizioneModelloRilevataPrec, CStr(ValoreObjectHeader_DescrizioneModelloHardware))
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 40
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The IMEI detail; step 41. Changes to IMEI2,
                                                                                                                                                    ' SerialNumber2 and Note count toward
                                                                                                                                                    ' SwGeneraModifica and the header row but have no
                                                                                                                                                    ' detail block here.
                                                                                                                                                    If Trova_ObjectHeader_IMEIRilevato And Trim(IMEIPrec) <> Trim(ValoreObjectHeader_IMEI.ToString()) Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoIMEI, IMEIPrec, CStr(ValoreObjectHeader_IMEI))
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 41
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The PUK detail; step 42.
                                                                                                                                                    If Trova_ObjectHeader_PUKRilevato And PUKPrec.Trim() <> ValoreObjectHeader_PUK.ToString().Trim() Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoPUK, PUKPrec, CStr(ValoreObjectHeader_PUK))
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 42
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The PIN detail; step 43.
                                                                                                                                                    If Trova_ObjectHeader_PINRilevato And PINPrec.Trim() <> ValoreObjectHeader_PIN.ToString().Trim() Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoPIN, PINPrec, CStr(ValoreObjectHeader_PIN))
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 43
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    ' The MSISDN detail, the last field logged; step 44.
                                                                                                                                                    If Trova_ObjectHeader_MSISDN And Trim(MSISDNPrec) <> Trim(ValoreObjectHeader_MSISDN.ToString()) Then
                                                                                                                                                        StringaSQL = FunzioniLogModifiche.StringaModificaHardwareTesto(SIDOrganizzazioneCercata, SIDHardwareCercato, ProgressivoModificaHardware, CodiceCampoModificatoInHardware.CampoMSISDN, MSISDNPrec, CStr(ValoreObjectHeader_MSISDN))
                                                                                                                                                        LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                        LocalidCommand.Transaction = MyTransaction
                                                                                                                                                        NumeroCampoInErrore = 44
                                                                                                                                                        Try
                                                                                                                                                            LocalidCommand.ExecuteNonQuery()
                                                                                                                                                        Catch ExceptionInErrore As Exception
                                                                                                                                                            SwErroreInLogModifiche = True
                                                                                                                                                            StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                            PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                        End Try
                                                                                                                                                    End If
                                                                                                                                                End If

                                                                                                                                                ' The record's counter moves to the new entry number
                                                                                                                                                ' only after every detail row succeeded, keeping it
                                                                                                                                                ' equal to the highest entry written for the record.
                                                                                                                                                If Not SwErroreInLogModifiche Then
                                                                                                                                                    StringaSQL = "update Hardware"
                                                                                                                                                    StringaSQL = StringaSQL & " set UltimoProgressivoModifica = " & ProgressivoModificaHardware
                                                                                                                                                    StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazioneCercata.ToString & "'"
                                                                                                                                                    StringaSQL = StringaSQL & "   and SIDHardware = '" & SIDHardwareCercato.ToString & "'"

                                                                                                                                                    LocalidCommand = New SqlCommand(StringaSQL, Cn)
                                                                                                                                                    LocalidCommand.Transaction = MyTransaction

                                                                                                                                                    ' Step 45. A failure here uses the main error flag
                                                                                                                                                    ' and rolls back the whole update.
                                                                                                                                                    NumeroCampoInErrore = 45
                                                                                                                                                    Try
                                                                                                                                                        LocalidCommand.ExecuteNonQuery()
                                                                                                                                                    Catch ExceptionInErrore As Exception
                                                                                                                                                        SwErroreInTransazione = True
                                                                                                                                                        StringaErrore = "[" & TSP.ToString & " - " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionInErrore.Message
                                                                                                                                                        PipeMessaggi.Send(StringaErrore.ToString)
                                                                                                                                                    End Try

                                                                                                                                                    If SwErroreInTransazione = False Then
                                                                                                                                                        ' The update, blocks and log entry are committed
                                                                                                                                                        ' together, and the caller receives 2.
                                                                                                                                                        MyTransaction.Commit()
                                                                                                                                                        Ritorno = 2
                                                                                                                                                    Else
                                                                                                                                                        ' Storing the counter failed; everything is undone.
                                                                                                                                                        MyTransaction.Rollback()
                                                                                                                                                        Ritorno = -1
                                                                                                                                                    End If
                                                                                                                                                Else
                                                                                                                                                    ' A detail row failed; the update and header row are
                                                                                                                                                    ' undone as well.
                                                                                                                                                    MyTransaction.Rollback()
                                                                                                                                                    Ritorno = -1
                                                                                                                                                End If
                                                                                                                                            Else
                                                                                                                                                ' The log header insert failed.
                                                                                                                                                MyTransaction.Rollback()
                                                                                                                                                Ritorno = -1
                                                                                                                                            End If
                                                                                                                                        Else
                                                                                                                                            MyTransaction.Rollback()
                                                                                                                                            ' A change needed logging on a server other than
                                                                                                                                            ' HardwareServerModifica, so nothing is kept.
                                                                                                                                            Ritorno = -56
                                                                                                                                        End If
                                                                                                                                    Else
                                                                                                                                        ' Logging is off for this organization; the changes
                                                                                                                                        ' are kept without a log entry.
                                                                                                                                        MyTransaction.Commit()
                                                                                                                                        Ritorno = 2
                                                                                                                                    End If
                                                                                                                                Else
                                                                                                                                    ' Nothing tracked changed; the update and blocks are
                                                                                                                                    ' kept without a log entry.
                                                                                                                                    MyTransaction.Commit()
                                                                                                                                    Ritorno = 2
                                                                                                                                End If
                                                                                                                            Else
                                                                                                                                ' The logical-disk block failed during the update.
                                                                                                                                MyTransaction.Rollback()
                                                                                                                                Ritorno = -1
                                                                                                                            End If
                                                                                                                        Else
                                                                                                                            ' The physical-disk block failed during the update.
                                                                                                                            MyTransaction.Rollback()
                                                                                                                            Ritorno = -1
                                                                                                                        End If
                                                                                                                    Else
                                                                                                                        ' The local-profile block failed during the update.
                                                                                                                        MyTransaction.Rollback()
                                                                                                                        Ritorno = -1
                                                                                                                    End If
                                                                                                                Else
                                                                                                                    ' The local-administrator block failed during the
                                                                                                                    ' update.
                                                                                                                    MyTransaction.Rollback()
                                                                                                                    Ritorno = -1
                                                                                                                End If
                                                                                                            Else
                                                                                                                ' The interface block failed during the update.
                                                                                                                MyTransaction.Rollback()
                                                                                                                Ritorno = -1
                                                                                                            End If
                                                                                                        Else
                                                                                                            ' The hardware-component block failed during the
                                                                                                            ' update.
                                                                                                            MyTransaction.Rollback()
                                                                                                            Ritorno = -1
                                                                                                        End If
                                                                                                    Else
                                                                                                        ' The software-component block failed during the
                                                                                                        ' update.
                                                                                                        MyTransaction.Rollback()
                                                                                                        Ritorno = -1
                                                                                                    End If
                                                                                                Else
                                                                                                    ' The service block failed during the update.
                                                                                                    MyTransaction.Rollback()
                                                                                                    Ritorno = -1
                                                                                                End If
                                                                                            Else
                                                                                                ' The Hardware update statement raised an error.
                                                                                                MyTransaction.Rollback()
                                                                                                Ritorno = -1
                                                                                            End If
                                                                                        Else
                                                                                            MyTransaction.Rollback()
                                                                                            ' dbo.LX006 chose update, but neither the approval
                                                                                            ' link nor the uniqueness filter found a record.
                                                                                            Ritorno = -8
                                                                                        End If
                                                                                    Else
                                                                                        MyTransaction.Rollback()
                                                                                        ' The Hardware lookup raised an error.
                                                                                        Ritorno = -1
                                                                                    End If
                                                                                End If
                                                                            Else
                                                                                MyTransaction.Rollback()
                                                                                Ritorno = -1
                                                                            End If
                                                                        Else
                                                                            ' The dbo.LX006 call raised an error.
                                                                            MyTransaction.Rollback()
                                                                            Ritorno = -1
                                                                        End If
                                                                    ElseIf SwErroreInTransazione = False Then
                                                                        ' The record was not handed to the connector.
                                                                        ' Whatever approval bookkeeping was written is kept,
                                                                        ' and Ritorno already holds -171, -172, -175 or
                                                                        ' -176.
                                                                        MyTransaction.Commit()
                                                                    Else
                                                                        ' One of the approval-table steps failed, and
                                                                        ' Ritorno was already set to -1 there.
                                                                        MyTransaction.Rollback()
                                                                    End If
                                                                Else
                                                                    MyTransaction.Rollback()
                                                                    ' No connector row matched the GUID and server name.
                                                                    Ritorno = -143
                                                                End If
                                                            Else
                                                                MyTransaction.Rollback()
                                                                ' The connector query raised an error.
                                                                Ritorno = -1
                                                            End If
                                                        Else
                                                            MyTransaction.Rollback()
                                                            ' The organization belongs to another home server.
                                                            Ritorno = -148
                                                        End If
                                                    Else
                                                        MyTransaction.Rollback()
                                                        ' The requested organization was not found.
                                                        Ritorno = -147
                                                    End If
                                                Else
                                                    MyTransaction.Rollback()
                                                    ' The organization query raised an error.
                                                    Ritorno = -1
                                                End If
                                            Else
                                                MyTransaction.Rollback()
                                                ' Configurazione marks the system as updating, or
                                                ' has no row.
                                                Ritorno = -4
                                            End If
                                        Else
                                            MyTransaction.Rollback()
                                            ' The configuration read raised an error.
                                            Ritorno = -1
                                        End If
                                    Else
                                        MyTransaction.Rollback()
                                        ' The first LX005 output did not match the year-derived
                                        ' value.
                                        Ritorno = -3
                                    End If
                                Else
                                    MyTransaction.Rollback()
                                    ' The first LX005 execution raised an error.
                                    Ritorno = -1
                                End If
                            Else
                                MyTransaction.Rollback()
                                ' The LX005 command could not be created.
                                Ritorno = -1
                            End If
                        Else
                            MyTransaction.Rollback()
                            ' The server and login query raised an error.
                            Ritorno = -1
                        End If
                    Else
                        ' The transaction is only begun inside the header branch, so this check
                        ' guards the rollback when the document has no header section.
                        If MyTransaction IsNot Nothing Then
                            MyTransaction.Rollback()
                        End If
                        ' -255 means the document had no object header section.
                        Ritorno = -255
                    End If
                Else
                    ' Taking the root node failed. No transaction exists yet, so only the code is
                    ' set.
                    Ritorno = -1
                End If
            Else
                ' The XML could not be read or parsed, and nothing was opened.
                Ritorno = -1
            End If

        Catch ExceptionGenerata As Exception
            ' ----------------------------------------------------------------------------
            ' GESTIONE USCITA IN ERRORE
            ' ----------------------------------------------------------------------------
            StringaErrore = "[" & TSP.ToString & " - 0000 - LP: " & Right("0000" & NumeroCampoInErrore.ToString, 4) & "] - " & ExceptionGenerata.Message
            ' The outer handler reports the last step number reached after "LP:", for example
            ' "[SPBrariDexHardwareCreaOModifica - 0000 - LP: 0016] - message".
            PipeMessaggi.Send(StringaErrore.ToString)
            ' An exception can leave a reader open. It is closed first so the connection is free
            ' for the rollback.
            If Not Mydrd Is Nothing AndAlso Not Mydrd.IsClosed Then Mydrd.Close()
            If MyTransaction IsNot Nothing Then
                ' The transaction exists only once the header branch has begun it. Otherwise there
                ' is nothing to undo.
                MyTransaction.Rollback()
            End If
            ' Every unhandled exception surfaces to the caller as -1, with the step reached shown
            ' in StringaErrore.
            Ritorno = -1
        Finally
            If Cn IsNot Nothing Then
                ' The connection is disposed on every path that opened it, including the early
                ' success exit and the exception path.
                Cn.Dispose()
            End If
        End Try

    End Sub

#End Region

End Class
