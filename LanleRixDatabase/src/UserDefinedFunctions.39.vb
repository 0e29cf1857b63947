Imports System

Imports System.Data
Imports System.Data.SqlTypes


Imports System.Diagnostics

Imports Microsoft.SqlServer.Server


Partial Public Class UserDefinedFunctions

        <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
        Public Shared Function LX006(ByVal SIDOrganizzazioneLimite As SqlTypes.SqlGuid, _
                ByVal SwCreaMacchineNuoveInCarico As SqlTypes.SqlBoolean, _
                ByVal LimiteMacchineNuoveInCarico As SqlTypes.SqlInt16, _
                ByVal DominioWorkGroupLimite As SqlTypes.SqlString, _
                ByVal UniquenessType As SqlTypes.SqlInt16, _
                ByVal MainXMLObject As SqlTypes.SqlXml) _
            As SqlTypes.SqlInt32

            Dim GUIDMacchinaTrovata As System.Guid
            Dim ObjectTypeTrovato As String
            Dim TipoProcedura As TipoProcedura = TipoProcedura.LX006

            Dim LI_NumeroDoppioni As Integer
            Dim Cmd As SqlClient.SqlCommand
            Dim Cnt As SqlClient.SqlConnection
            Dim DR As SqlClient.SqlDataReader
            Dim uniquenessOggetto As HardwareObjectUniquenessType

            Dim WN As String = ""  'Windows Directory dell'object registrato

            '------------------------------------------------------------------------------
            'controllo che il dominio dell'object sia coerente
            'se ho definito l'object type uniqueness object name oppure uniqueness object uuid, il controllo non 
            'ha senso perchè sono case sensitive, ma non sensitive al dominio. 
            'se invece lo definisco a livello di domain e user, name o a livello domain e serialnumber o domain e matricola, in
            'effetti va controllato che il dominio dell'object da memorizzare sia simile a quello della chiave
            Dim swControlloDominio As Boolean = False

            Dim uniquenessString As String = ""
            Dim DominioDellaMacchinaNelDB As String
            Dim PostazioneDellaMacchinaNelDB As String


            DominioDellaMacchinaNelDB = ""
            PostazioneDellaMacchinaNelDB = ""

            Dim LO_ObjectAdapter As SqlClient.SqlDataAdapter
            Dim RetVal As SqlTypes.SqlInt32
            Dim LO_Result_Action As Integer
            Dim StrSQL As String = ""
            Dim testo As String
            Dim SwOrgExists As Boolean
            Dim SwObjectExists As Boolean
            Dim UUID As System.Guid
            Dim UUIDOrganizzazione As System.Guid

            'arrivano in import gia' ripuliti
            Dim MacchinaBuffer(85) As Byte
            Dim GUIDMacchinaBuffer As System.Guid

            Dim ObjectDatabaseName As String = ""
            Dim OrganizationDatabaseName As String = ""


            Dim SP As SqlPipe = SqlContext.Pipe()
            Dim MessaggioDiErrore As String
            Dim HomeServer As String = ""


            Dim SwOrgLevelChiaveMatched As Boolean
            Dim SwOrgUGLevelChiaveMatched As Boolean

            Dim SwInsertOK As Boolean

            Dim swControlloDominio1buono As Boolean
            Dim SwFound As Boolean = False

            Dim LO_Uniqueness_Validity_String As String

            Dim SIDTestoClausolaWhere As String
            Dim LI_conta As Integer
            Dim SwExists As Boolean
            Dim LX_Param_Domain_WorkGroup As String
            Dim LX_Param_Object_Name As String
            Dim LX_Param_Object_Type As String
            Dim LX_Param_Object_Tag As String
            Dim LX_Param_Object_UUID As String
            Dim LX_Param_Object_IMEI As String
            Dim LX_Param_Object_MSISDN As String
            Dim LT_Param_User_Group As SqlTypes.SqlString = ""
            Dim LT_Param_Object_Name As SqlTypes.SqlString = ""
            Dim LT_Param_Object_Type As SqlTypes.SqlString = ""
            Dim LT_Param_Object_Tag As SqlTypes.SqlString = ""
            Dim LT_Param_Object_UUID As SqlTypes.SqlGuid = AAA_Funzioni_Visual_Basic.GUID_NULLO
            Dim LT_Param_Object_IMEI As SqlTypes.SqlString = ""
            Dim LT_Param_Object_MSISDN As SqlTypes.SqlString = ""

            Dim SwTros_Param_User_Group_TrovatoNelMainXML As Boolean = False
            Dim SwTros_Param_Object_Name_TrovatoNelMainXML As Boolean = False
            Dim SwTros_Param_Object_Type_TrovatoNelMainXML As Boolean = False
            Dim SwTros_Param_Object_Tag_TrovatoNelMainXML As Boolean = False
            Dim SwTros_Param_Object_Uuid_TrovatoNelMainXML As Boolean = False
            Dim SwTros_Param_Object_Bluetooth_Wi_Fi_TrovatoNelMainXML As Boolean = False
            Dim SwTros_Param_Object_Telephone_TrovatoNelMainXML As Boolean = False


            LX_Param_Object_Name = "NomeNetBIOS"
            LX_Param_Domain_WorkGroup = "DominioWorkgroup"
            LX_Param_Object_Tag = "Matricola"
            LX_Param_Object_UUID = "SerialNumber"
            LX_Param_Object_Type = "UUID"
            LX_Param_Object_IMEI = "IMEI"
            LX_Param_Object_MSISDN = "MSISDN"

            DominioWorkGroupLimite = If(DominioWorkGroupLimite.IsNull, "", Left(UCase(DominioWorkGroupLimite.ToString.Trim), 100))

            SwTros_Param_Object_Name_TrovatoNelMainXML = Funzioni_XML.RicercaStringaDaMainXMLObject(MainXMLObject, LX_Param_Object_Name, LT_Param_User_Group)
            SwTros_Param_User_Group_TrovatoNelMainXML = Funzioni_XML.RicercaStringaDaMainXMLObject(MainXMLObject, LX_Param_Domain_WorkGroup, LT_Param_Object_Name)
            SwTros_Param_Object_Tag_TrovatoNelMainXML = Funzioni_XML.RicercaStringaDaMainXMLObject(MainXMLObject, LX_Param_Object_Tag, LT_Param_Object_Tag)
            SwTros_Param_Object_Bluetooth_Wi_Fi_TrovatoNelMainXML = Funzioni_XML.RicercaStringaDaMainXMLObject(MainXMLObject, LX_Param_Object_UUID, LT_Param_Object_Type)
            SwTros_Param_Object_Uuid_TrovatoNelMainXML = Funzioni_XML.RicercaGUIDDaMainXMLObject(MainXMLObject, LX_Param_Object_Type, LT_Param_Object_UUID)
            SwTros_Param_Object_Type_TrovatoNelMainXML = Funzioni_XML.RicercaStringaDaMainXMLObject(MainXMLObject, LX_Param_Object_IMEI, LT_Param_Object_IMEI)
            SwTros_Param_Object_Telephone_TrovatoNelMainXML = Funzioni_XML.RicercaStringaDaMainXMLObject(MainXMLObject, LX_Param_Object_MSISDN, LT_Param_Object_MSISDN)

            LT_Param_Object_Name = Trim(Left(LT_Param_Object_Name.ToString, 100))
            LT_Param_User_Group = Trim(Left(LT_Param_User_Group.ToString, 15))
            LT_Param_Object_Type = Trim(Left(LT_Param_Object_Type.ToString, 50))
            LT_Param_Object_Tag = Trim(Left(LT_Param_Object_Tag.ToString, 50))
            LT_Param_Object_IMEI = Trim(Left(LT_Param_Object_IMEI.ToString, 20))
            LT_Param_Object_MSISDN = Trim(Left(LT_Param_Object_MSISDN.ToString, 20))

            Cnt = New SqlClient.SqlConnection("context connection=true")
            Try
            Cnt.Open()

            'cerco prima di tutto il servername da usare in caso per accedere in distribuito 
            'le altre tabelle di lanleRix
            StrSQL = "Select @@servername"
            Cmd = New SqlClient.SqlCommand(StrSQL, Cnt)

            Try

                DR = Cmd.ExecuteReader()

            Catch ex As Exception

                SwFound = True
                If SP IsNot Nothing Then SP.Send(ex.Message)

            End Try

            If SwFound = False Then

                With DR

                    If .HasRows Then
                        .Read()
                        ObjectDatabaseName = Trim(UCase(.GetString(0)))
                    End If
                    .Close()

                End With


            Else

                ObjectDatabaseName = ""

            End If

            '*******************************************************************************************************

            'verifica che esista l'object type uniqueness object dichiarato (domain and user o domain and workgroup o domain
            'e serialnumber o domain e matricola o object name o object venduto o object uuid)

            uniquenessOggetto = UniquenessType

            uniquenessString = AAA_Funzioni_Visual_Basic_Mail_connettori.StringaUniquenessOggettoHardware(uniquenessOggetto, SIDOrganizzazioneLimite, DominioWorkGroupLimite, LT_Param_User_Group.ToString, LT_Param_Object_Name.ToString, _
            LT_Param_Object_UUID, LT_Param_Object_Type.ToString, LT_Param_Object_Tag.ToString, LT_Param_Object_IMEI.ToString, LT_Param_Object_MSISDN.ToString)

            If uniquenessString.Trim <> "" Then
                'è stato passato GUID per la macchina.

                'controllo che il dominio coincida se definito object type uniqueness domain and workgroup.
                If DominioWorkGroupLimite.ToString.Trim = "" Then
                    swControlloDominio1buono = True
                ElseIf (DominioWorkGroupLimite.ToString.Trim <> "") And (UCase(LT_Param_Object_Name.ToString.Trim) = UCase(DominioWorkGroupLimite.ToString.Trim)) Then
                    swControlloDominio1buono = True
                Else
                    swControlloDominio1buono = False
                End If

                If swControlloDominio1buono = True Then
                    'è andato bene il controllo sul dominio, proseguo cpn i controlli.

                    If SIDOrganizzazioneLimite = AAA_Funzioni_Visual_Basic.GUID_NULLO Then

                        SwOrgLevelChiaveMatched = True
                        SwOrgUGLevelChiaveMatched = True

                    Else

                        'recupero la chiave della root organization
                        UUIDOrganizzazione = AAA_Funzioni_Visual_Basic.GUID_NULLO

                        'controllo se l'organization esista o meno.

                        StrSQL = "select SIDOrganizzazione, HomeServer"
                        StrSQL = StrSQL & " from Organizzazioni"
                        StrSQL = StrSQL & " where SIDOrganizzazione = '" & SIDOrganizzazioneLimite.ToString & "'"

                        Cmd = New SqlClient.SqlCommand(StrSQL, Cnt)
                        Try

                            DR = Cmd.ExecuteReader()

                        Catch ex As Exception

                            SwFound = True
                            If SP IsNot Nothing Then SP.Send(ex.Message)

                        End Try

                        If SwFound = False Then

                            With DR

                                If .HasRows Then
                                    .Read()
                                    UUIDOrganizzazione = .GetGuid(0)
                                    OrganizationDatabaseName = .GetString(1).Trim
                                End If
                                .Close()

                            End With


                            If UUIDOrganizzazione = SIDOrganizzazioneLimite Then

                                'ho trovato la chiave root della'organization
                                SwOrgLevelChiaveMatched = True

                                If (UCase(OrganizationDatabaseName.Trim) = UCase(ObjectDatabaseName.Trim)) Or (OrganizationDatabaseName.Trim = "") Then
                                    SwOrgUGLevelChiaveMatched = True
                                Else
                                    SwOrgUGLevelChiaveMatched = False
                                End If

                            Else

                                'la macchina andrebbe messa in una organization per cui la ricerca termina senza
                                'inserimento
                                SwOrgLevelChiaveMatched = False
                                SwOrgUGLevelChiaveMatched = False

                            End If

                        Else

                            LO_Result_Action = -1

                        End If
                    End If

                    If LO_Result_Action <> -1 Then

                        If SwOrgLevelChiaveMatched Then

                            If SwOrgUGLevelChiaveMatched Then

                                'prima cerco se esiste una macchina gia' con questo GUID
                                StrSQL = "Select count(*)"
                                StrSQL = StrSQL & " from Hardware"
                                StrSQL = StrSQL & " " & uniquenessString

                                Cmd = New SqlClient.SqlCommand(StrSQL, Cnt)
                                Try

                                    DR = Cmd.ExecuteReader()

                                Catch ex As Exception

                                    SwFound = True
                                    If SP IsNot Nothing Then SP.Send(ex.Message)

                                End Try


                                If SwFound = False Then
                                    'non so ancora se è stata trovata o meno la macchina

                                    With DR

                                        If .HasRows Then
                                            .Read()

                                            LI_NumeroDoppioni = .GetInt32(0)

                                        End If

                                        .Close()

                                    End With

                                    Select Case LI_NumeroDoppioni

                                        Case 0

                                            'la macchina non e' stata trovata per cui eseguo gli  inserimenti
                                            'a meno che per caso SIDOrganizzazioneLimite = guid nullo 

                                            If SIDOrganizzazioneLimite = AAA_Funzioni_Visual_Basic.GUID_NULLO Then

                                                'l'object è specifico della singola organization e non della root!!!

                                                LO_Result_Action = -297

                                            Else

                                                'vel verifica della possibilita' di inserimento (funzione di auto-provisioning)
                                                If SwCreaMacchineNuoveInCarico = False Then

                                                    'il settaggio non permette inserimento da parte dell'agent
                                                    LO_Result_Action = -299

                                                Else

                                                    'il settaggio permetterebbe inserimento via agent

                                                    'verifico la capacita' residua di inserimento macchine
                                                    'a fronte delle licenze disponibili
                                                    'default
                                                    If LimiteMacchineNuoveInCarico < 0 Then LimiteMacchineNuoveInCarico = 0

                                                    StrSQL = "Select count(*)"
                                                    StrSQL = StrSQL & " from Hardware"
                                                    StrSQL = StrSQL & " where SIDOrganizzazione = '" & SIDOrganizzazioneLimite.ToString & "'"
                                                    StrSQL = StrSQL & "   and SIDPostazione = '" & AAA_Funzioni_Visual_Basic.GUID_POSTAZIONE_CARICO.ToString & "'"

                                                    Cmd = New SqlClient.SqlCommand(StrSQL, Cnt)
                                                    Try

                                                        DR = Cmd.ExecuteReader()

                                                    Catch ex As Exception

                                                        SwFound = True
                                                        If SP IsNot Nothing Then SP.Send(ex.Message)

                                                    End Try


                                                    If SwFound = False Then

                                                        With DR

                                                            If .HasRows Then
                                                                .Read()

                                                                LI_conta = .GetInt32(0)

                                                            End If
                                                            .Close()
                                                        End With

                                                        If LI_conta >= LimiteMacchineNuoveInCarico And LimiteMacchineNuoveInCarico <> 0 Then
                                                            'capienza superata
                                                            LO_Result_Action = -151

                                                        Else

                                                            'è possibile inserire la nuova macchina.
                                                            If (SwOrgLevelChiaveMatched And SwOrgUGLevelChiaveMatched) Then
                                                                LO_Result_Action = 8
                                                            Else
                                                                If SwOrgLevelChiaveMatched = False Then
                                                                    LO_Result_Action = -147
                                                                Else
                                                                    LO_Result_Action = -148
                                                                End If
                                                            End If

                                                        End If

                                                    Else

                                                        LO_Result_Action = -1

                                                    End If

                                                End If

                                            End If


                                        Case 1
                                            'è possibile che la macchina sia stata trovata ma che però rimanga nello scope
                                            'di una root dove il listening account non è presente!!!

                                            'in tal caso ho già trovato la GUID e se scriveo nella where clause, trovo
                                            'una macchina di una root di cui il listneing account che fa upload non dispone dei diritti
                                            'di esistenza
                                            'quindi prima leggo poi mi comporto come appropriato

                                            GUIDMacchinaTrovata = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                            StrSQL = "Select SIDOrganizzazione, SIDHardware, AttivaAggiornamentoAutomatico"
                                            StrSQL = StrSQL & " from Hardware"
                                            StrSQL = StrSQL & " " & uniquenessString

                                            Cmd = New SqlClient.SqlCommand(StrSQL, Cnt)
                                            Try

                                                DR = Cmd.ExecuteReader()

                                            Catch ex As Exception

                                                SwFound = True
                                                If SP IsNot Nothing Then SP.Send(ex.Message)

                                            End Try

                                            If SwFound = False Then

                                                With DR

                                                    If .HasRows Then
                                                        .Read()

                                                        UUID = .GetGuid(0)
                                                        GUIDMacchinaTrovata = .GetGuid(1)
                                                        SwObjectExists = .GetBoolean(2)

                                                    End If

                                                    .Close()

                                                End With

                                                If SIDOrganizzazioneLimite = AAA_Funzioni_Visual_Basic.GUID_NULLO Or (SIDOrganizzazioneLimite = UUID) Then
                                                    'root o livello di uniqueness riferito ad organization, verificata.


                                                    If SwObjectExists = False Then

                                                        LO_Result_Action = -145

                                                    Else

                                                        'l'object esiste: adesso verifico se NON si
                                                        'possa fare UPDATE, (stanzialita') e se in caso 
                                                        'avessi portabilita' possa almeno fare update e poi verifico
                                                        'la issue di ID = -147 (macchina)

                                                        'attivazione aggiornamenti automatici e possibilita' di spostamento-

                                                        'VERIFICO L'HOMESERVER rispetto a quello dell'object
                                                        StrSQL = "Select HomeServer"
                                                        StrSQL = StrSQL & " from Organizzazioni"
                                                        StrSQL = StrSQL & " where SIDOrganizzazione = '" & UUID.ToString & "'"

                                                        Cmd = New SqlClient.SqlCommand(StrSQL, Cnt)
                                                        Try

                                                            DR = Cmd.ExecuteReader()

                                                        Catch ex As Exception

                                                            SwFound = True
                                                            If SP IsNot Nothing Then SP.Send(ex.Message)

                                                        End Try

                                                        If SwFound = False Then

                                                            With DR

                                                                If .HasRows Then
                                                                    .Read()

                                                                    HomeServer = .GetString(0).Trim

                                                                End If

                                                                .Close()

                                                            End With

                                                            If (UCase(HomeServer.Trim) = UCase(ObjectDatabaseName.Trim)) Or (HomeServer.Trim = "") Then
                                                                'siamo nel caso per cui l'object trovato appartiene ad organization appartenente
                                                                'al database stesso o non appartiene topologicamente a nessuna root.
                                                                LO_Result_Action = 7
                                                            Else
                                                                'siamo nel caso per cui l'object trovato appartiene ad organization appartenente
                                                                'a un database diverso da quello della root (anche solo ipoteticamente, cioè non
                                                                'riferito ad alcun database).
                                                                'l'object traslocato ha il solo refresh consentito.
                                                                LO_Result_Action = -295

                                                            End If

                                                        Else
                                                            LO_Result_Action = -1
                                                        End If
                                                    End If

                                                Else
                                                    'la macchina andrebbe messa in una organization per cui la ricerca termina senza
                                                    'inserimento
                                                    LO_Result_Action = -149

                                                End If

                                            Else

                                                LO_Result_Action = -1

                                            End If


                                        Case Else
                                            'eliminare eventuali unique sulla combinazione far si che la ricerca torni sempre
                                            'l'object e non un array con n elementi
                                            LO_Result_Action = -152

                                    End Select

                                Else

                                    LO_Result_Action = -1

                                End If

                            Else

                                LO_Result_Action = -148

                            End If

                        Else

                            LO_Result_Action = -147

                        End If

                    End If

                Else

                    'non è andato bene il controllo sul dominio
                    LO_Result_Action = -149

                End If

            Else

                LO_Result_Action = -146

            End If

            Return LO_Result_Action

            Finally
                Cnt.Dispose()
            End Try

        End Function

        <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
        Public Shared Function LX012(ByVal SIDOrganizzazioneLimite As SqlTypes.SqlGuid, _
                ByVal SwCreaPostazioniNuoveInIngresso As SqlTypes.SqlBoolean, _
                ByVal LimitePostazioniNuoveInIngresso As SqlTypes.SqlInt16, _
                ByVal DominioWorkGroupLimite As SqlTypes.SqlString, _
                ByVal UniquenessType As SqlTypes.SqlInt16, _
                ByVal MainXMLObject As SqlTypes.SqlXml) _
        As SqlTypes.SqlInt32



            Dim TipoProcedura As TipoProcedura = TipoProcedura.LX012

            Dim LI_NumeroDoppioni As Integer
            Dim LI_NumeroTrovati As SqlTypes.SqlInt32
            Dim Cmd As SqlClient.SqlCommand
            Dim Cnt As SqlClient.SqlConnection
            Dim DR As SqlClient.SqlDataReader

            Dim WN As String = ""  'Windows Directory dell'object registrato

            '------------------------------------------------------------------------------
            'controllo che il dominio dell'object sia coerente
            'se ho definito l'object type uniqueness object name oppure uniqueness object uuid, il controllo non 
            'ha senso perchè sono case sensitive, ma non sensitive al dominio. 
            'se invece lo definisco a livello di domain e user, name o a livello domain e serialnumber o domain e matricola, in
            'effetti va controllato che il dominio dell'object da memorizzare sia simile a quello della chiave
            Dim swControlloDominio As Boolean = False

            Dim uniquenessString As String = ""
            Dim DominioPostazioneNelDB As String
            Dim UtenteLoggatoSullaPostazioneNelDB As String
            Dim WorkgroupDiLavoro As String


            Dim WorkGroupDiLavoroIdentificato As Boolean = False

            DominioPostazioneNelDB = ""
            UtenteLoggatoSullaPostazioneNelDB = ""
            WorkgroupDiLavoro = ""

            Dim LO_ObjectAdapter As SqlClient.SqlDataAdapter
            Dim RetVal As SqlTypes.SqlInt32
            Dim LO_Result_Action As Integer
            Dim StrSQL As String = ""
            Dim testo As String
            Dim SwOrgExists As Boolean
            Dim SwObjectExists As Boolean
            Dim UUID As System.Guid
            Dim UUIDOrganizzazione As System.Guid
            Dim OrganizationDatabaseName As String
            Dim HomeServer As String = ""

            'arrivano in import gia' ripuliti
            Dim PostazioneBuffer(85) As Byte
            Dim GUIDPostazioneBuffer As System.Guid
            Dim GUIDPostazioneTrovata As System.Guid

            Dim ObjectDatabaseName As String = ""
            Dim OrganizationDatabaseName1 As String = ""

            Dim MessaggioDiErrore As String

            Dim SP As SqlPipe = SqlContext.Pipe()

            Dim SwOrgLevelChiaveMatched As Boolean
            Dim SwOrgUGLevelChiaveMatched As Boolean

            Dim SwInsertOK As Boolean

            Dim swControlloDominio1buono As Boolean
            Dim SwFound As Boolean = False

            Dim LO_Uniqueness_Validity_String As String
            Dim SIDTestoClausolaWhere As String
            Dim LI_conta As Integer
            Dim uniquenessPostazione As WorkstationObjectUniquenessType = UniquenessType


            Dim LX_Param_Domain_WorkGroup As String
            Dim LX_Param_User_Name As String
            Dim LX_Param_Work_Station_Description As String
            Dim LX_Param_Work_Station_Inventory_Code As String


            Dim LT_Param_Domain_WorkGroup As SqlTypes.SqlString = ""
            Dim LT_Param_User_Name As SqlTypes.SqlString = ""
            Dim LT_Param_Work_Station_Description As SqlTypes.SqlString = ""
            Dim LT_Param_Work_Station_Inventory_Code As SqlTypes.SqlString = ""

            Dim SwTros_Param_User_Group_TrovatoNelMainXML As Boolean = False
            Dim SwTros_Param_Object_Name_TrovatoNelMainXML As Boolean = False
            Dim SwTros_Param_Object_Type_TrovatoNelMainXML As Boolean = False
            Dim SwTros_Param_Object_Tag_TrovatoNelMainXML As Boolean = False
            Dim SwTros_Param_Object_Uuid_TrovatoNelMainXML As Boolean = False
            Dim SwTros_Param_Object_Telephone_Bluetooth_Wi_Fi_TrovatoNelMainXML As Boolean = False
            Dim laFunzioneGirada As Boolean = False


            Dim LX_Param_SID_User_Name As String
            Dim Param_SID_User_Name As String = ""
            Dim gruppo As String = ""
            'STRING OF OUTPUT 
            Dim SwTros_Domain_WorkGroup_TrovatoNelMainXML As Boolean = False
            Dim SwTros_User_Name_TrovatoNelMainXML As Boolean = False
            Dim SwTros_Desktop_Operating_System_TrovatoNelMainXML As Boolean = False
            Dim SwTros_Device_Serial_Number_TrovatoNelMainXML As Boolean = False
            Dim SwTros_User_Contact_Favorite_Method_TrovatoNelMainXML As Boolean = False
            Dim SwTros_SID_User_Name_TrovatoNelMainXML As Boolean = False

            ' siccome l'organizzazione stessa potrebbe non essere settata i 
            'vari senza quindi riferriemnto ad utenti e domini non possono essere controllati
            'qui! quindi il check va spostato in fase di inserimento ed update

            LX_Param_Domain_WorkGroup = "DominioWorkgroup"
            LX_Param_User_Name = "NomeUtente"
            LX_Param_Work_Station_Description = "DescrizionePostazione"
            LX_Param_Work_Station_Inventory_Code = "MatricolaAziendale"


            Dim check As String = ""
            Dim esito As Boolean = False

            LO_Result_Action = 0

            DominioWorkGroupLimite = If(DominioWorkGroupLimite.IsNull, "", Left(UCase(DominioWorkGroupLimite.ToString.Trim), 100))

            '--------------------------------------------------
            SwTros_Domain_WorkGroup_TrovatoNelMainXML = Funzioni_XML.RicercaStringaDaMainXMLObject(MainXMLObject, LX_Param_Domain_WorkGroup, LT_Param_Domain_WorkGroup)
            '--------------------------------------------------
            SwTros_User_Name_TrovatoNelMainXML = Funzioni_XML.RicercaStringaDaMainXMLObject(MainXMLObject, LX_Param_User_Name, LT_Param_User_Name)
            '--------------------------------------------------
            SwTros_Desktop_Operating_System_TrovatoNelMainXML = Funzioni_XML.RicercaStringaDaMainXMLObject(MainXMLObject, LX_Param_Work_Station_Description, LT_Param_Work_Station_Description)
            '--------------------------------------------------
            SwTros_Device_Serial_Number_TrovatoNelMainXML = Funzioni_XML.RicercaStringaDaMainXMLObject(MainXMLObject, LX_Param_Work_Station_Inventory_Code, LT_Param_Work_Station_Inventory_Code)
            '--------------------------------------------------

            LT_Param_Domain_WorkGroup = Left(LT_Param_Domain_WorkGroup.ToString, 100).Trim
            LT_Param_User_Name = Left(LT_Param_User_Name.ToString, 64).Trim
            LT_Param_Work_Station_Description = Left(LT_Param_Work_Station_Description.ToString, 100).Trim
            LT_Param_Work_Station_Inventory_Code = Left(LT_Param_Work_Station_Inventory_Code.ToString, 20).Trim

            Cnt = New SqlClient.SqlConnection("context connection=true")
            Try
            Cnt.Open()


            'cerco prima di tutto il servername da usare in caso per accedere in distribuito 
            'le altre tabelle di lanleRix
            StrSQL = "Select @@servername"
            Cmd = New SqlClient.SqlCommand(StrSQL, Cnt)


            Try

                DR = Cmd.ExecuteReader()

            Catch ex As Exception

                SwFound = True
                If SP IsNot Nothing Then SP.Send(ex.Message)

            End Try


            If SwFound = False Then

                With DR

                    If .HasRows Then
                        .Read()
                        ObjectDatabaseName = Trim(UCase(.GetString(0)))
                    End If
                    .Close()

                End With


            Else

                ObjectDatabaseName = ""

            End If

                'il check administration_only va fatto a posteriori in seguito al ripescaggio delle macchine secondo
                'il dominio ed in seguito all'attribuzione dell'organization!!!!
                'quindi non posso fare ad esempio update di  postazione che vengono reinserite examequa con set xip... 10 
                'perchè poi al momento in cui viene rinviata la cosa con le stesse modalità una volta che
                'abbiano assunto l organization non verranno più trovate

                If uniquenessPostazione <> WorkstationObjectUniquenessType.DOMAIN_AND_USER Then

                    WorkGroupDiLavoroIdentificato = True

                Else

                    If (LT_Param_Domain_WorkGroup.ToString.Trim = "") Or (LT_Param_User_Name.ToString.Trim = "") Then

                        WorkGroupDiLavoroIdentificato = False

                    Else

                        StrSQL = "select suser_sname(suser_sid(@NomeAccount))"

                        Cmd = New SqlClient.SqlCommand(StrSQL, Cnt)
                        Cmd.Parameters.AddWithValue("@NomeAccount", LT_Param_Domain_WorkGroup.ToString.Trim & "\" & LT_Param_User_Name.ToString.Trim)
                        Try

                            DR = Cmd.ExecuteReader()

                        Catch ex As Exception

                            SwFound = True
                            If SP IsNot Nothing Then SP.Send(ex.Message)

                        End Try

                        If SwFound = False Then

                            With DR

                                If .HasRows Then
                                    .Read()

                                    Try
                                        WorkgroupDiLavoro = .GetString(0).Trim
                                    Catch ex As Exception
                                        WorkGroupDiLavoroIdentificato = False
                                    End Try


                                    If WorkgroupDiLavoro.Trim <> "" Then
                                        WorkGroupDiLavoroIdentificato = True
                                    End If


                                Else

                                    WorkGroupDiLavoroIdentificato = False

                                End If


                                .Close()

                            End With

                        Else

                            WorkGroupDiLavoroIdentificato = False


                        End If

                    End If

                End If


            uniquenessString = AAA_Funzioni_Visual_Basic_Mail_connettori.StringaUniquenessPostazione(uniquenessPostazione, _
            SIDOrganizzazioneLimite, DominioWorkGroupLimite, _
            LT_Param_Work_Station_Description.ToString, LT_Param_Domain_WorkGroup.ToString, LT_Param_User_Name.ToString, LT_Param_Work_Station_Inventory_Code.ToString)

            If uniquenessString.Trim <> "" Then

                If WorkGroupDiLavoroIdentificato = True Then
                    'è stato passato GUID per la macchina.

                    'controllo che il dominio coincida se definito object type uniqueness domain and workgroup.
                    If DominioWorkGroupLimite.ToString.Trim = "" Then
                        swControlloDominio1buono = True
                    ElseIf (DominioWorkGroupLimite.ToString.Trim <> "") And (UCase(LT_Param_Domain_WorkGroup.ToString.Trim) = UCase(DominioWorkGroupLimite.ToString.Trim)) Then
                        swControlloDominio1buono = True
                    Else
                        swControlloDominio1buono = False
                    End If


                    If swControlloDominio1buono = True Then

                        'ok è andato bene il controllo sul dominio, adesso procedo a verificare il
                        'check cruciale dell'esistenza dell'organizzazione rootgwy

                        '--------------------------------------------------------------
                        '--------------------------------------------------------------

                        If SIDOrganizzazioneLimite = AAA_Funzioni_Visual_Basic.GUID_NULLO Then

                            SwOrgLevelChiaveMatched = True
                            SwOrgUGLevelChiaveMatched = True

                        Else

                            '------------------------------------------------------
                            'recupero la chiave della root organization
                            UUIDOrganizzazione = AAA_Funzioni_Visual_Basic.GUID_NULLO

                            StrSQL = "select SIDOrganizzazione, HomeServer"
                            StrSQL = StrSQL & " from Organizzazioni"
                            StrSQL = StrSQL & " where SIDOrganizzazione = '" & SIDOrganizzazioneLimite.ToString & "'"


                            Cmd = New SqlClient.SqlCommand(StrSQL, Cnt)
                            Try

                                DR = Cmd.ExecuteReader()

                            Catch ex As Exception

                                SwFound = True
                                If SP IsNot Nothing Then SP.Send(ex.Message)

                            End Try


                            If SwFound = False Then
                                With DR
                                    If .HasRows Then
                                        .Read()
                                        UUIDOrganizzazione = .GetGuid(0)
                                        HomeServer = .GetString(1).Trim
                                    End If

                                    .Close()

                                End With


                                'sussiste la guid per l'organizzazione?
                                If UUIDOrganizzazione = SIDOrganizzazioneLimite Then

                                    SwOrgLevelChiaveMatched = True

                                    If (UCase(HomeServer.Trim) = UCase(ObjectDatabaseName.Trim)) Or (HomeServer.Trim = "") Then
                                        SwOrgUGLevelChiaveMatched = True
                                    Else
                                        SwOrgUGLevelChiaveMatched = False
                                    End If

                                Else

                                    'se sono qui allora non esiste una root come homesever del database 
                                    'se dovessi fare update della postazione > userinteraction
                                    'il la introglo rootgwy ndb, machine and listening account x quell'account
                                    'non esiste la root e resta valido il puntamento post insert/update su root inesistente

                                    'se dovesse essere inserita una postzione da audit dovrebbe rimanere
                                    'fuori organizazione


                                    SwOrgLevelChiaveMatched = False
                                    SwOrgUGLevelChiaveMatched = False

                                End If

                            Else

                                LO_Result_Action = -1

                            End If

                        End If

                        If LO_Result_Action <> -1 Then

                            If SwOrgLevelChiaveMatched Then

                                If SwOrgUGLevelChiaveMatched Then

                                    'prima cerco se esiste una macchina gia' con questo GUID

                                    StrSQL = "Select count(*)"
                                    StrSQL = StrSQL & " from Postazioni"
                                    StrSQL = StrSQL & " " & uniquenessString

                                    Cmd = New SqlClient.SqlCommand(StrSQL, Cnt)
                                    Try

                                        DR = Cmd.ExecuteReader()

                                    Catch ex As Exception

                                        SwFound = True
                                        If SP IsNot Nothing Then SP.Send(ex.Message)

                                    End Try


                                    If SwFound = False Then
                                        'non so ancora se è stata trovata o meno la postazione

                                        With DR

                                            If .HasRows Then
                                                .Read()

                                                LI_NumeroDoppioni = .GetInt32(0)
                                            End If

                                            .Close()

                                        End With

                                        Select Case LI_NumeroDoppioni

                                            Case 0

                                                'la postazione non e' stsata trovata


                                                If SIDOrganizzazioneLimite = AAA_Funzioni_Visual_Basic.GUID_NULLO Then

                                                    LO_Result_Action = -298

                                                Else

                                                    'vel verifica della possibilita' di inserimento (funzione di auto-provisioning)
                                                    If SwCreaPostazioniNuoveInIngresso = False Then

                                                        'il settaggio non permette inserimento da parte dell'agent
                                                        LO_Result_Action = -299

                                                    Else

                                                        'il settaggio permetterebbe inserimento via agent

                                                        'verifico la capacita' residua di inserimento macchine
                                                        'a fronte delle licenze disponibili
                                                        'default
                                                        If LimitePostazioniNuoveInIngresso < 0 Then LimitePostazioniNuoveInIngresso = 0

                                                        StrSQL = "Select count(*)"
                                                        StrSQL = StrSQL & " from Postazioni"
                                                        StrSQL = StrSQL & " where SIDOrganizzazione = '" & SIDOrganizzazioneLimite.ToString & "'"
                                                        StrSQL = StrSQL & "   and SIDRoom = '" & AAA_Funzioni_Visual_Basic.GUID_ROOM_INGRESSO.ToString & "'"

                                                        Cmd = New SqlClient.SqlCommand(StrSQL, Cnt)
                                                        Try

                                                            DR = Cmd.ExecuteReader()

                                                        Catch ex As Exception

                                                            SwFound = True
                                                            If SP IsNot Nothing Then SP.Send(ex.Message)

                                                        End Try

                                                        If SwFound = False Then

                                                            With DR

                                                                If .HasRows Then
                                                                    .Read()

                                                                    LI_conta = .GetInt32(0)

                                                                End If
                                                                .Close()
                                                            End With

                                                            If LI_conta >= LimitePostazioniNuoveInIngresso And LimitePostazioniNuoveInIngresso <> 0 Then
                                                                'capienza superata
                                                                LO_Result_Action = -164

                                                            Else

                                                                'è possibile inserire la nuova postazione.
                                                                If (SwOrgLevelChiaveMatched And SwOrgUGLevelChiaveMatched) Then
                                                                    LO_Result_Action = 18
                                                                Else
                                                                    If Not SwOrgLevelChiaveMatched Then
                                                                        LO_Result_Action = -147
                                                                    Else
                                                                        LO_Result_Action = -148
                                                                    End If
                                                                End If

                                                            End If

                                                        Else

                                                            LO_Result_Action = -1
                                                        End If

                                                    End If

                                                End If


                                            Case 1
                                                '. La postazione - identificata in maniera univoca in base all’opzione
                                                'indicata nel parametro “Object_unique_key_type" o proposta dalla funzione LX013 -
                                                'esiste, è validata dalla funzione LX013 (se in ingresso non è definito il
                                                'parametro e la postazione non esiste, LX013 ha restituito la proposta) e la postazione
                                                'è autorizzata ad effettuare upload verso LanleRix (il relativo settaggio per la postazione 
                                                'in questione è di default opzionale; se il settaggio non è valorizzato per la postazione
                                                'trovata in database, vengono valutati i settaggi rentador dell’organizzazione)

                                                GUIDPostazioneTrovata = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                                StrSQL = "Select SIDOrganizzazione, SIDPostazione, AttivaAggiornamentoAutomatico"
                                                StrSQL = StrSQL & " from Postazioni"
                                                StrSQL = StrSQL & " " & uniquenessString

                                                Cmd = New SqlClient.SqlCommand(StrSQL, Cnt)
                                                Try

                                                    DR = Cmd.ExecuteReader()

                                                Catch ex As Exception

                                                    SwFound = True
                                                    If SP IsNot Nothing Then SP.Send(ex.Message)

                                                End Try

                                                If SwFound = False Then

                                                    With DR

                                                        If .HasRows Then
                                                            .Read()

                                                            UUID = .GetGuid(0)
                                                            GUIDPostazioneTrovata = .GetGuid(1)
                                                            SwObjectExists = .GetBoolean(2)

                                                        End If

                                                        .Close()

                                                    End With


                                                    If (SIDOrganizzazioneLimite = AAA_Funzioni_Visual_Basic.GUID_NULLO) Or (SIDOrganizzazioneLimite = UUID) Then

                                                        'se l'organizzazione è specificata, verifca congruenza con l'organizzazione 
                                                        'della postazione identificata per il dominio o gruppo di lavoro letto in ingresso
                                                        'e terminazione della funzione qualora non riscontrata congruenza.


                                                        'N.B. se l'organizzazione specificata in ingresso è la root organization, si salta la
                                                        'verifica dell'organization par tutta l'alberatura organizzativa sottostante.

                                                        '. La postazione - identificata in maniera univoca in base all’opzione
                                                        'indicata nel parametro “Object_unique_key_type" o proposta dalla funzione LX013 -
                                                        'esiste, è validata dalla funzione LX013 (se in ingresso non è definito il
                                                        'parametro e la postazione non esiste, LX013 ha restituito la proposta) ed è 
                                                        'autorizzata ad effettuare upload verso LanleRix (il relativo settaggio per la 
                                                        'postazione in questione è di default opzionale; se il settaggio non è valorizzato
                                                        'per la postazione trovata in database, vengono valutati i settaggi rentador 
                                                        'dell’organizzazione) può avvenire nell’ambito di Audit, Ripescaggio, Adozione

                                                        If SwObjectExists = False Then

                                                            LO_Result_Action = -162

                                                        Else

                                                            'l'object esiste: adesso verifico se NON si
                                                            'possa fare UPDATE, (stanzialita') e se in caso 
                                                            'avessi portabilita' possa almeno fare update e poi verifico
                                                            'la issue di CODE = -147 (postazione)

                                                            'Stanzialità parte nuova: verifica che la postazione  possa migrare nell'ambito dell'organizzazione separata
                                                            '(Homeserver), ammettendo reinserimento o spostamento dell'oggetto in organization chiave
                                                            StrSQL = "Select HomeServer"
                                                            StrSQL = StrSQL & " from Organizzazioni"
                                                            StrSQL = StrSQL & " where SIDOrganizzazione = '" & UUID.ToString & "'"

                                                            Cmd = New SqlClient.SqlCommand(StrSQL, Cnt)
                                                            Try

                                                                DR = Cmd.ExecuteReader()

                                                            Catch ex As Exception

                                                                SwFound = True
                                                                If SP IsNot Nothing Then SP.Send(ex.Message)

                                                            End Try

                                                            If SwFound = False Then

                                                                With DR

                                                                    If .HasRows Then
                                                                        .Read()

                                                                        OrganizationDatabaseName1 = .GetString(0).Trim

                                                                    End If

                                                                    .Close()

                                                                End With

                                                                If (UCase(OrganizationDatabaseName1.Trim) = UCase(ObjectDatabaseName.Trim)) Or (OrganizationDatabaseName1.Trim = "") Then
                                                                    'siamo nel caso per cui l'object trovato appartiene ad organization appartenente
                                                                    'al database stesso o non appartiene topologicamente a nessuna root
                                                                    LO_Result_Action = 17
                                                                Else

                                                                    LO_Result_Action = -296

                                                                End If

                                                            Else

                                                                LO_Result_Action = -1

                                                            End If

                                                        End If

                                                    Else

                                                        LO_Result_Action = -166

                                                    End If

                                                Else

                                                    LO_Result_Action = -1

                                                End If


                                            Case Else


                                                LO_Result_Action = -163


                                        End Select

                                    Else

                                        LO_Result_Action = -1
                                    End If

                                Else

                                    LO_Result_Action = -148

                                End If

                            Else

                                LO_Result_Action = -147

                            End If

                        End If

                    Else

                        'non è andato bene il controllo sul dominio, esco in errore
                        LO_Result_Action = -166

                    End If

                Else

                    'alla prima verifica la posso ripubblicare (magari con piu' anagr data)
                    'ma poi mai piu perchè il workgroup di lavoro rimane ignoto
                    'quindi,. le postazioni user and domain target senza workgroup non potranno
                    'essere riportate nell'impero lanlerix

                    'piomba una nuova object che per organization o gruppo di maschere (e NON per dominio)
                    '+   inserisce le postazioni nell'ipotesi di workgroup determinato

                    'se domain process not succesful lascio in quarentena ma non tolgpo 
                    'i workgroup erronei (o vuoti) e non resetto


                    LO_Result_Action = -61

                End If

            Else

                LO_Result_Action = -146

            End If

            Return LO_Result_Action

            Finally
                Cnt.Dispose()
            End Try

        End Function

    End Class
