' Shows one document, a stored file or a link, attached to a record whose kind
' TipoFinestraDocumenti selects, kept either in SQL Server tables or in an XML or object cache
' supplied by the caller. Each ShowDialogConDati entry point calls InizializzaFinestra, copies its
' keys into fields, loads an existing document's name and type, runs ShowDialog, then returns
' ValoreRitorno_internal. The ComponiStringaQuery builders read TipoFinestra_internal, those key
' fields and the database version, so all three must be set before a load, view or save.
' ButtonOK_Click chooses create or edit, then link or file, then the procedure for the window
' kind.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml.Linq
Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.StoredProcedures
Imports System.Text
Imports System.Security.Principal

''' <summary>
''' Every entry point stores its arguments in the fields below before ShowDialog, and the handlers
''' and query builders read only those fields. Because InizializzaFinestra acts once per instance,
''' the server, database, timeout and database version stay as the first call set them, and so does
''' the window kind, except where ShowDialogConDatiHardware writes TipoFinestra_internal itself.
''' </summary>
Public Class FormProprietàDocumento

#Region " Dichiarazioni "

    ''' <summary>
    ''' Guards the body of InizializzaFinestra and is never set back to False, so a second
    ''' entry-point call on the same instance reuses the first connection settings and the first
    ''' database version read.
    ''' </summary>
    Dim SwControlloInizializzato_internal As Boolean = False                                                          'Se TRUE, indica che la finestra è già stata inizializzata tramite la funzione InizializzaFinestra
    Dim ContaEsecuzioniTimer_internal As Long = 0           'Timer ausiliario
    ''' <summary>
    ''' Drives every Select Case in the class: which lookup and read query is built, which procedure
    ''' ButtonOK_Click calls, and whether opening and saving go to the database or to a cache.
    ''' CACHE_XML and CACHE_OGGETTI match no Case in the query builders, which then return an empty
    ''' string.
    ''' </summary>
    Dim TipoFinestra_internal As TipoFinestraDocumenti                                                                'Indica per quale elemento devono essere visualizzati i documenti (vedi la descrizione degli elementi di TipoFinestraDocumenti)

    'Parametri generici
    Dim NomeServer_internal As String                                                                                 'Server Name
    Dim NomeDataBase_internal As String                                                                               'DataBase Name
    Dim ConnectionTimeOut_internal As Int16                                                                           'ConnectionTimeOut
    ''' <summary>
    ''' Compared with 3.5.0 by the contract and call query builders. Version compares component by
    ''' component, so 3.4.12 counts as older than 3.5.0 while 3.10.0 counts as newer, since minor 10
    ''' is greater than 5.
    ''' </summary>
    Dim VersioneDatabase_internal As Version                                                                          'Versione del database
    ''' <summary>
    ''' Built in InizializzaFinestra with the entry point's timeout. It gives every connection
    ''' string used here and runs each save, reporting failure through ErroreProcedura and
    ''' DescrizioneErrore, which ButtonOK_Click reads right after each call.
    ''' </summary>
    Dim LogiXSP_internal As SP                                                                                        'Classe SP
    ''' <summary>
    ''' First filter of every database query and first key of every save procedure; the two cache
    ''' kinds ignore it.
    ''' </summary>
    Dim SIDOrganizzazione_internal As Guid                                                                            'Identificatore SQL dell'organizzazione corrente

    'Parametri necessari per la visualizzazione dei documenti
    Dim SIDDocumento_internal As Guid                                                                                 'Identificatore SQL del documento corrente
    ''' <summary>
    ''' Starts True and only ButtonSfoglia_Click sets it False. Loading an existing document fills
    ''' the name box and buttons but leaves this field alone, so ButtonOK_Click treats an existing
    ''' document as a link, and saves only its name, unless the user has picked a new file with
    ''' Sfoglia.
    ''' </summary>
    Dim IsLink_internal As Boolean = True                                                                             'Variabile booleana di indicazione se l'elemento selezionato è un link o un file
    ''' <summary>
    ''' Empty until ButtonSfoglia_Click fills it. ButtonOK_Click copies the file from this path, its
    ''' edit branch saves only the name while the path is blank, and ButtonApriFile_Click opens this
    ''' local file directly as soon as it is set.
    ''' </summary>
    Dim PercorsoDocumento_internal As String                                                                          'Percorso del documento da importare sul server (solo nel caso in cui IsLink = False)

    ''' <summary>
    ''' The very XElement the caller passed, so elements that ButtonOK_Click adds or removes are
    ''' seen by the caller through its own reference. Each child holds one document: its key, name
    ''' and author as attributes and its bytes as hex text produced by ByteToString.
    ''' </summary>
    Dim CacheDocumentiXML_internal As XElement                                                                         'Cache di documenti in formato XML
    ''' <summary>
    ''' Searched by SIDDocumento when a document is loaded, opened or saved, and changed only
    ''' through RimuoviDocumento and AggiungiDocumento in ButtonOK_Click.
    ''' </summary>
    Dim CacheOggettiDocumento_internal As OggettoListaDocumenti

    'Parametri necessari in generale
    Dim SIDTipoHardware_internal As Guid
    ''' <summary>
    ''' Together with SIDTipoHardware_internal, SIDModelloHardware_internal, the organization and
    ''' the document it keys a TIPO_MODELLO_HARDWARE row; only ShowDialogConDatiModelloHardware
    ''' fills these three fields.
    ''' </summary>
    Dim SIDProduttoreHardware_internal As Guid
    Dim SIDModelloHardware_internal As Guid
    ''' <summary>
    ''' Set only by ShowDialogConDatiHardware and read only by the TIPO_HARDWARE queries and
    ''' procedures.
    ''' </summary>
    Dim SIDHardware_internal As Guid

    ''' <summary>
    ''' Passed to the call save and rename procedures; the call queries match on organization, year,
    ''' number and document and leave this key out.
    ''' </summary>
    Dim SIDTipoChiamata_internal As Guid                                                                              'Identificatore SQL del tipo chiamata
    ''' <summary>
    ''' Year half of the call key. ComponiStringaQuery writes it unquoted, so a value of 7 becomes
    ''' "and AnnoRiferimento = 7", while ComponiStringaQueryLetturaDocumento and its fallbacks write
    ''' "and AnnoRiferimento = '7'".
    ''' </summary>
    Dim AnnoRiferimento_internal As Short                                                                             'Anno di riferimento
    ''' <summary>
    ''' Number of the call within its year; with the year and the organization it identifies the
    ''' call in every TIPO_CHIAMATA query and procedure.
    ''' </summary>
    Dim NumeroChiamata_internal As Integer                                                                            'Numero progressivo della chiamata nell'anno

    ''' <summary>
    ''' Passed to both enterprise-service procedures and used as a filter by the LetturaDocumento
    ''' read queries, but not by the name lookup in ComponiStringaQuery, which filters on the
    ''' service key alone.
    ''' </summary>
    Dim SIDGruppoDiServizi_internal As Guid
    ''' <summary>
    ''' Shared by TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD and
    ''' TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_PUBBLICI; only TipoFinestra_internal decides which table
    ''' and which procedure family apply.
    ''' </summary>
    Dim SIDServizioEnterprise_internal As Guid

    ''' <summary>
    ''' Set only by ShowDialogConDatiPostazione; keys the PostazioniDocumenti queries and the
    ''' SPDocumentoPostazione procedures.
    ''' </summary>
    Dim SIDPostazione_internal As Guid

    ''' <summary>
    ''' Serves TIPO_FORNITORE and, from database 3.5.0 on, TIPO_CONTRATTO as an extra filter.
    ''' ShowDialogConDatiContratto350 sets it, ShowDialogConDatiContratto302 does not, and every
    ''' contract procedure in ButtonOK_Click receives it either way.
    ''' </summary>
    Dim SIDFornitore_internal As Guid
    ''' <summary>
    ''' Filled by both contract entry points, which share TIPO_CONTRATTO and therefore the same
    ''' queries and procedures.
    ''' </summary>
    Dim SIDContratto_internal As Guid

    ''' <summary>
    ''' The problem-type keys nest: TIPO_PROBLEMA2 rows are matched on levels 1 and 2 and
    ''' TIPO_PROBLEMA3 rows on all three, so the deeper entry points take every parent key as well.
    ''' </summary>
    Dim SIDTipoProblema1_internal As Guid
    Dim SIDTipoProblema2_internal As Guid
    Dim SIDTipoProblema3_internal As Guid

    ''' <summary>
    ''' The TIPO_AREA, TIPO_SITO, TIPO_BUILDING, TIPO_PIANO and TIPO_ROOM keys are each matched
    ''' alone with the organization and the document; no query combines two of them.
    ''' </summary>
    Dim SIDArea_internal As Guid
    Dim SIDSito_internal As Guid
    Dim SIDBuilding_internal As Guid
    Dim SIDPiano_internal As Guid
    Dim SIDRoom_internal As Guid

    'Parametri di ritorno della funzione Show
    Dim ValoreRitorno_internal As Boolean = False                                                                     'Indica se l'utente ha premuto il tasto ok

#End Region

#Region " Funzioni Private "

    ''' <summary>
    ''' Runs when ShowDialog starts, after the entry point has already filled the name box and
    ''' enabled the buttons it needs, so it only localizes texts, clears the label background and
    ''' fixes the tab order without touching loaded data.
    ''' </summary>
    Private Sub FormProprietàTipoHardware_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim IndiceTabulazione As Integer
        GlobalizzaControlli()
        LabelNomeDocumento.BackColor = Color.Transparent

        ' Tab order runs name box 0, browse 1, help 2, save file 3, open file 4, open link 5, OK 6
        ' and cancel 7.
        IndiceTabulazione = 0

        TextBoxNomeDocumento.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        ButtonSfoglia.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        ButtonHelp.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        ButtonSalvaFile.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        ButtonApriFile.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        ButtonApriLink.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        ButtonOK.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        ButtonAnnulla.TabIndex = IndiceTabulazione

        TextBoxNomeDocumento.Focus()
    End Sub

    ''' <summary>
    ''' Acts only on the first call per instance: later calls return at once even with another
    ''' server, database or kind, which is why ShowDialogConDatiHardware writes
    ''' TipoFinestra_internal itself first. The database version read here feeds the 3.5.0 switches
    ''' in the contract and call query builders.
    ''' </summary>
    Private Sub InizializzaFinestra(ByVal NomeServer As String, _
                                    ByVal NomeDatabase As String, _
                                    ByVal ConnectionTimeOut As Int16, _
                                    ByVal TipoFinestra As TipoFinestraDocumenti)
        If SwControlloInizializzato_internal = False Then
            'Se questo è il primo caricamento della finestra
            SwControlloInizializzato_internal = True

            'Inserisce i dati di startup nelle variabili di classe
            TipoFinestra_internal = TipoFinestra
            ' The entry points pass these stored values, not their own arguments, on to
            ' CaricaDocumentoDaDatabase, so a reused instance keeps loading from the first server
            ' and database it was given.
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            'Inserisce ConnectionTimeOut nella classe LogiXSP
            LogiXSP_internal = New SP(ConnectionTimeOut)

            'Calcola la versione del database
            VersioneDatabase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer, NomeDatabase)
        End If
    End Sub

#End Region

#Region " Funzioni Public "

    ''' <summary>
    ''' Entry point for TIPO_MODELLO_HARDWARE: the keys are stored, an existing document is looked
    ''' up, the dialog runs, and because ShowDialog leaves the form undisposed the name box can
    ''' still be read afterwards. NomeDocumento receives the trimmed box text on every exit, cancel
    ''' included, so only the Boolean result tells whether a save happened.
    ''' </summary>
    Public Function ShowDialogConDatiModelloHardware(ByVal NomeServer As String, _
                                                     ByVal NomeDataBase As String, _
                                                     ByVal ConnectionTimeOut As Int16, _
                                                     ByVal Organizzazione As Guid, _
                                                     ByVal TipoHardware As Guid, _
                                                     ByVal ProduttoreHardware As Guid, _
                                                     ByVal ModelloHardware As Guid, _
                                                     ByVal Documento As Guid, _
                                                     ByRef NomeDocumento As String) As Boolean

        'Funzione di visualizzazione della finestra
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_MODELLO_HARDWARE)

        'Inserisce i parametri nelle variabili di classe
        SIDOrganizzazione_internal = Organizzazione
        ' These fields must be written before CaricaDocumentoDaDatabase below, because the query
        ' strings passed to it are built at that call from these fields.
        SIDTipoHardware_internal = TipoHardware
        SIDProduttoreHardware_internal = ProduttoreHardware
        SIDModelloHardware_internal = ModelloHardware
        SIDDocumento_internal = Documento

        'Carica eventualmente un documento esistente da database
        If SIDDocumento_internal <> GUID_NULLO Then
            ' ComponiStringaQuery and the two fallback builders run as argument expressions here;
            ' for this kind both fallbacks return an empty string, so only the first query is ever
            ' tried.
            CaricaDocumentoDaDatabase(NomeServer_internal, _
                                      NomeDataBase_internal, _
                                      ComponiStringaQuery, _
                                      ComponiStringaQueryFallback1, _
                                      ComponiStringaQueryFallback2)
        Else
            ' New document: the box is cleared and made editable so a link can be typed, and
            ' Sfoglia stays available to pick a file instead; the save and open buttons are not
            ' enabled in this branch.
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If

        'Visualizza la finestra
        ShowDialog()

        'Restituisce i valori da restituire dalla funzione
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        ' True only after ButtonOK_Click finished a save without error; Annulla sets it False and
        ' closing with the window's close box leaves it at its starting False.
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Entry point for TIPO_HARDWARE. Unlike the others it writes TipoFinestra_internal before
    ''' InizializzaFinestra, so this kind applies even on an instance that an earlier call already
    ''' initialized for another kind.
    ''' </summary>
    Public Function ShowDialogConDatiHardware(ByVal NomeServer As String, _
                                              ByVal NomeDataBase As String, _
                                              ByVal ConnectionTimeOut As Int16, _
                                              ByVal Organizzazione As Guid, _
                                              ByVal Hardware As Guid, _
                                              ByVal Documento As Guid, _
                                              ByRef NomeDocumento As String) As Boolean

        'Funzione di visualizzazione della finestra
        TipoFinestra_internal = TipoFinestraDocumenti.TIPO_HARDWARE
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_HARDWARE)

        'Inserisce i parametri nelle variabili di classe
        SIDOrganizzazione_internal = Organizzazione
        ' Only the organization, hardware and document keys matter for this kind; the
        ' hardware-model fields keep whatever they held.
        SIDHardware_internal = Hardware
        SIDDocumento_internal = Documento

        'Carica eventualmente un documento esistente da database
        If SIDDocumento_internal <> GUID_NULLO Then
            ' If the lookup fails, the name box is left read-only but unfilled, because
            ' CaricaDocumentoDaDatabase locks it before it even connects.
            CaricaDocumentoDaDatabase(NomeServer_internal, _
                                      NomeDataBase_internal, _
                                      ComponiStringaQuery, _
                                      ComponiStringaQueryFallback1, _
                                      ComponiStringaQueryFallback2)
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If

        'Visualizza la finestra
        ShowDialog()

        'Restituisce i valori da restituire dalla funzione
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        ' Returned together with the trimmed name written just above, which the caller receives
        ' whatever the result is.
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Entry point for TIPO_CHIAMATA, the one kind whose lookup can fall back: from database 3.5.0
    ''' the two fallback builders return queries on ticket attachment views, each tried only if the
    ''' query before it throws.
    ''' </summary>
    Public Function ShowDialogConDatiChiamata(ByVal NomeServer As String, _
                                              ByVal NomeDataBase As String, _
                                              ByVal ConnectionTimeOut As Int16, _
                                              ByVal SIDOrganizzazione As Guid, _
                                              ByVal SIDTipoChiamata As Guid, _
                                              ByVal AnnoRiferimento As Int16, _
                                              ByVal NumeroChiamata As Int32, _
                                              ByVal SIDDocumento As Guid, _
                                              ByRef NomeDocumento As String) As Boolean

        'Funzione di visualizzazione della finestra
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_CHIAMATA)

        'Inserisce i parametri nelle variabili di classe
        SIDOrganizzazione_internal = SIDOrganizzazione
        ' Stored for the save and rename procedures; none of the call queries filters on it.
        SIDTipoChiamata_internal = SIDTipoChiamata
        ' The year arrives as Int16 and fits the Short field directly; the number arrives as Int32
        ' for the Integer field.
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata
        SIDDocumento_internal = SIDDocumento

        'Carica eventualmente un documento esistente da database
        If SIDDocumento_internal <> GUID_NULLO Then
            ' Below 3.5.0 both fallbacks are empty, so a first query that throws ends the load
            ' with the box read-only and nothing enabled by this call.
            CaricaDocumentoDaDatabase(NomeServer_internal, _
                                      NomeDataBase_internal, _
                                      ComponiStringaQuery, _
                                      ComponiStringaQueryFallback1, _
                                      ComponiStringaQueryFallback2)
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If

        'Visualizza la finestra
        ShowDialog()

        'Restituisce i valori da restituire dalla funzione
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        ' Same return contract as the other entry points: the Boolean from ButtonOK_Click plus the
        ' trimmed box text in NomeDocumento.
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Entry point for TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD. Both group and service keys are
    ''' stored, although the name lookup filters on the service only while reading the bytes filters
    ''' on both.
    ''' </summary>
    Public Function ShowDialogConDatiServizioEnterpriseDocumenti(ByVal NomeServer As String, _
                                                                 ByVal NomeDataBase As String, _
                                                                 ByVal ConnectionTimeOut As Int16, _
                                                                 ByVal Organizzazione As Guid, _
                                                                 ByVal GruppoDiServizi As Guid, _
                                                                 ByVal ServizioEnterprise As Guid, _
                                                                 ByVal Documento As Guid, _
                                                                 ByRef NomeDocumento As String) As Boolean

        'Funzione di visualizzazione della finestra
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD)

        'Inserisce i parametri nelle variabili di classe
        SIDOrganizzazione_internal = Organizzazione
        ' The group key is needed by the LetturaDocumento query and by both enterprise-service
        ' save and rename procedures.
        SIDGruppoDiServizi_internal = GruppoDiServizi
        SIDServizioEnterprise_internal = ServizioEnterprise
        SIDDocumento_internal = Documento

        'Carica eventualmente un documento esistente da database
        If SIDDocumento_internal <> GUID_NULLO Then
            ' No fallback queries exist for this kind, so a failing lookup is final for this
            ' dialog run.
            CaricaDocumentoDaDatabase(NomeServer_internal, _
                                      NomeDataBase_internal, _
                                      ComponiStringaQuery, _
                                      ComponiStringaQueryFallback1, _
                                      ComponiStringaQueryFallback2)
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If

        'Visualizza la finestra
        ShowDialog()

        'Restituisce i valori da restituire dalla funzione
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Same inputs as the standard variant; the kind alone switches the tables to
    ''' SEGruppiDiServiziServiziEnterpriseDocumentiPubblici and the procedures to the
    ''' SPDocumentoPubblicoServizioEnterprise family.
    ''' </summary>
    Public Function ShowDialogConDatiServizioEnterpriseDocumentiPubblici(ByVal NomeServer As String, _
                                                                         ByVal NomeDataBase As String, _
                                                                         ByVal ConnectionTimeOut As Int16, _
                                                                         ByVal Organizzazione As Guid, _
                                                                         ByVal GruppoDiServizi As Guid, _
                                                                         ByVal ServizioEnterprise As Guid, _
                                                                         ByVal Documento As Guid, _
                                                                         ByRef NomeDocumento As String) As Boolean

        'Funzione di visualizzazione della finestra
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_PUBBLICI)

        'Inserisce i parametri nelle variabili di classe
        SIDOrganizzazione_internal = Organizzazione
        SIDGruppoDiServizi_internal = GruppoDiServizi
        SIDServizioEnterprise_internal = ServizioEnterprise
        SIDDocumento_internal = Documento

        'Carica eventualmente un documento esistente da database
        If SIDDocumento_internal <> GUID_NULLO Then
            ' The lookup reads only the name and IsLink; the stored bytes are fetched later, when
            ' the user opens or saves the file.
            CaricaDocumentoDaDatabase(NomeServer_internal, _
                                      NomeDataBase_internal, _
                                      ComponiStringaQuery, _
                                      ComponiStringaQueryFallback1, _
                                      ComponiStringaQueryFallback2)
        Else
            ' Cleared rather than left with a previous name, since on a reused instance the box
            ' would still hold the last document's text.
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If

        'Visualizza la finestra
        ShowDialog()

        'Restituisce i valori da restituire dalla funzione
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Entry point for TIPO_POSTAZIONE; organization, workstation key and document make up the
    ''' whole key of the row.
    ''' </summary>
    Public Function ShowDialogConDatiPostazione(ByVal NomeServer As String, _
                                                ByVal NomeDataBase As String, _
                                                ByVal ConnectionTimeOut As Int16, _
                                                ByVal Organizzazione As Guid, _
                                                ByVal Postazione As Guid, _
                                                ByVal Documento As Guid, _
                                                ByRef NomeDocumento As String) As Boolean

        'Funzione di visualizzazione della finestra
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_POSTAZIONE)

        'Inserisce i parametri nelle variabili di classe
        SIDOrganizzazione_internal = Organizzazione
        SIDPostazione_internal = Postazione
        SIDDocumento_internal = Documento

        'Carica eventualmente un documento esistente da database
        If SIDDocumento_internal <> GUID_NULLO Then
            ' For this kind ComponiStringaQuery reads PostazioniDocumenti filtered on
            ' organization, SIDPostazione and document.
            CaricaDocumentoDaDatabase(NomeServer_internal, _
                                      NomeDataBase_internal, _
                                      ComponiStringaQuery, _
                                      ComponiStringaQueryFallback1, _
                                      ComponiStringaQueryFallback2)
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If

        'Visualizza la finestra
        ShowDialog()

        'Restituisce i valori da restituire dalla funzione
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Contract entry point without a supplier key. From database 3.5.0 the contract queries and
    ''' SPDocumentoContrattoCreaOModifica also use SIDFornitore_internal, which this method leaves
    ''' as it was.
    ''' </summary>
    Public Function ShowDialogConDatiContratto302(ByVal NomeServer As String, _
                                                  ByVal NomeDataBase As String, _
                                                  ByVal ConnectionTimeOut As Int16, _
                                                  ByVal Organizzazione As Guid, _
                                                  ByVal Contratto As Guid, _
                                                  ByVal Documento As Guid, _
                                                  ByRef NomeDocumento As String) As Boolean

        'Funzione di visualizzazione della finestra
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_CONTRATTO)

        'Inserisce i parametri nelle variabili di classe
        SIDOrganizzazione_internal = Organizzazione
        SIDContratto_internal = Contratto
        SIDDocumento_internal = Documento

        'Carica eventualmente un documento esistente da database
        If SIDDocumento_internal <> GUID_NULLO Then
            ' Below 3.5.0 the lookup filters on organization, contract and document; from 3.5.0
            ' the supplier key is added to the WHERE clause.
            CaricaDocumentoDaDatabase(NomeServer_internal, _
                                      NomeDataBase_internal, _
                                      ComponiStringaQuery, _
                                      ComponiStringaQueryFallback1, _
                                      ComponiStringaQueryFallback2)
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If

        'Visualizza la finestra
        ShowDialog()

        'Restituisce i valori da restituire dalla funzione
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Contract entry point that also supplies the supplier key, used by the 3.5.0 contract queries
    ''' and by every contract procedure in ButtonOK_Click.
    ''' </summary>
    Public Function ShowDialogConDatiContratto350(ByVal NomeServer As String, _
                                                  ByVal NomeDataBase As String, _
                                                  ByVal ConnectionTimeOut As Int16, _
                                                  ByVal SIDOrganizzazione As Guid, _
                                                  ByVal SIDFornitore As Guid, _
                                                  ByVal SIDContratto As Guid, _
                                                  ByVal SIDDocumento As Guid, _
                                                  ByRef NomeDocumento As String) As Boolean

        'Funzione di visualizzazione della finestra
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_CONTRATTO)

        'Inserisce i parametri nelle variabili di classe
        SIDOrganizzazione_internal = SIDOrganizzazione
        ' Must be set before the lookup below whenever the database is 3.5.0 or newer, since the
        ' WHERE clause then includes it.
        SIDFornitore_internal = SIDFornitore
        SIDContratto_internal = SIDContratto
        SIDDocumento_internal = SIDDocumento

        'Carica eventualmente un documento esistente da database
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, _
                                      NomeDataBase_internal, _
                                      ComponiStringaQuery, _
                                      ComponiStringaQueryFallback1, _
                                      ComponiStringaQueryFallback2)
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If

        'Visualizza la finestra
        ShowDialog()

        'Restituisce i valori da restituire dalla funzione
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Entry point for TIPO_PROBLEMA1; only level 1 is passed, so the level-2 and level-3 fields
    ''' keep whatever they held.
    ''' </summary>
    Public Function ShowDialogConDatiTipoProblema1(ByVal NomeServer As String, _
                                                   ByVal NomeDataBase As String, _
                                                   ByVal ConnectionTimeOut As Int16, _
                                                   ByVal SIDOrganizzazione As Guid, _
                                                   ByVal SIDTipoProblema1 As Guid, _
                                                   ByVal SIDDocumento As Guid, _
                                                   ByRef NomeDocumento As String) As Boolean

        'Funzione di visualizzazione della finestra
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_PROBLEMA1)

        'Inserisce i parametri nelle variabili di classe
        SIDOrganizzazione_internal = SIDOrganizzazione
        ' The single level key filters TipiProblema1Documenti together with organization and
        ' document.
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDDocumento_internal = SIDDocumento

        'Carica eventualmente un documento esistente da database
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, _
                                      NomeDataBase_internal, _
                                      ComponiStringaQuery, _
                                      ComponiStringaQueryFallback1, _
                                      ComponiStringaQueryFallback2)
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If

        'Visualizza la finestra
        ShowDialog()

        'Restituisce i valori da restituire dalla funzione
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Entry point for TIPO_PROBLEMA2; it takes the parent level-1 key because
    ''' TipiProblema2Documenti rows are matched on both levels.
    ''' </summary>
    Public Function ShowDialogConDatiTipoProblema2(ByVal NomeServer As String, _
                                                   ByVal NomeDataBase As String, _
                                                   ByVal ConnectionTimeOut As Int16, _
                                                   ByVal SIDOrganizzazione As Guid, _
                                                   ByVal SIDTipoProblema1 As Guid, _
                                                   ByVal SIDTipoProblema2 As Guid, _
                                                   ByVal SIDDocumento As Guid, _
                                                   ByRef NomeDocumento As String) As Boolean

        'Funzione di visualizzazione della finestra
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_PROBLEMA2)

        'Inserisce i parametri nelle variabili di classe
        SIDOrganizzazione_internal = SIDOrganizzazione
        ' The level-1 value must be the parent of the level-2 value passed next, or the lookup
        ' finds no row.
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDDocumento_internal = SIDDocumento

        'Carica eventualmente un documento esistente da database
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, _
                                      NomeDataBase_internal, _
                                      ComponiStringaQuery, _
                                      ComponiStringaQueryFallback1, _
                                      ComponiStringaQueryFallback2)
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If

        'Visualizza la finestra
        ShowDialog()

        'Restituisce i valori da restituire dalla funzione
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Entry point for TIPO_PROBLEMA3; all three levels are stored because the level-3 queries and
    ''' procedures filter on the full chain.
    ''' </summary>
    Public Function ShowDialogConDatiTipoProblema3(ByVal NomeServer As String, _
                                                   ByVal NomeDataBase As String, _
                                                   ByVal ConnectionTimeOut As Int16, _
                                                   ByVal SIDOrganizzazione As Guid, _
                                                   ByVal SIDTipoProblema1 As Guid, _
                                                   ByVal SIDTipoProblema2 As Guid, _
                                                   ByVal SIDTipoProblema3 As Guid, _
                                                   ByVal SIDDocumento As Guid, _
                                                   ByRef NomeDocumento As String) As Boolean

        'Funzione di visualizzazione della finestra
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_PROBLEMA3)

        'Inserisce i parametri nelle variabili di classe
        SIDOrganizzazione_internal = SIDOrganizzazione
        ' The order of these writes is free, but all must come before CaricaDocumentoDaDatabase,
        ' whose query string reads them.
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3
        SIDDocumento_internal = SIDDocumento

        'Carica eventualmente un documento esistente da database
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, _
                                      NomeDataBase_internal, _
                                      ComponiStringaQuery, _
                                      ComponiStringaQueryFallback1, _
                                      ComponiStringaQueryFallback2)
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If

        'Visualizza la finestra
        ShowDialog()

        'Restituisce i valori da restituire dalla funzione
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Entry point for TIPO_FORNITORE; organization, supplier and document form the key for
    ''' FornitoriDocumenti.
    ''' </summary>
    Public Function ShowDialogConDatiFornitore(ByVal NomeServer As String, _
                                               ByVal NomeDataBase As String, _
                                               ByVal ConnectionTimeOut As Int16, _
                                               ByVal SIDOrganizzazione As Guid, _
                                               ByVal SIDFornitore As Guid, _
                                               ByVal SIDDocumento As Guid, _
                                               ByRef NomeDocumento As String) As Boolean

        'Funzione di visualizzazione della finestra
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_FORNITORE)

        'Inserisce i parametri nelle variabili di classe
        SIDOrganizzazione_internal = SIDOrganizzazione
        ' The same field also serves the 3.5.0 contract filter, so on a reused instance a later
        ' contract call without a supplier would inherit this value.
        SIDFornitore_internal = SIDFornitore
        SIDDocumento_internal = SIDDocumento

        'Carica eventualmente un documento esistente da database
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, _
                                      NomeDataBase_internal, _
                                      ComponiStringaQuery, _
                                      ComponiStringaQueryFallback1, _
                                      ComponiStringaQueryFallback2)
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If

        'Visualizza la finestra
        ShowDialog()

        'Restituisce i valori da restituire dalla funzione
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Entry point for TIPO_ORGANIZZAZIONE; only organization and document key the
    ''' OrganizzazioniDocumenti rows, so no other SID field is needed.
    ''' </summary>
    Public Function ShowDialogConDatiOrganizzazione(ByVal NomeServer As String, _
                                                    ByVal NomeDataBase As String, _
                                                    ByVal ConnectionTimeOut As Int16, _
                                                    ByVal SIDOrganizzazione As Guid, _
                                                    ByVal SIDDocumento As Guid, _
                                                    ByRef NomeDocumento As String) As Boolean

        'Funzione di visualizzazione della finestra
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_ORGANIZZAZIONE)

        'Inserisce i parametri nelle variabili di classe
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDDocumento_internal = SIDDocumento

        'Carica eventualmente un documento esistente da database
        If SIDDocumento_internal <> GUID_NULLO Then
            ' The query for this kind has just two filters: organization and document.
            CaricaDocumentoDaDatabase(NomeServer_internal, _
                                      NomeDataBase_internal, _
                                      ComponiStringaQuery, _
                                      ComponiStringaQueryFallback1, _
                                      ComponiStringaQueryFallback2)
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If

        'Visualizza la finestra
        ShowDialog()

        'Restituisce i valori da restituire dalla funzione
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Entry point for TIPO_AREA; the area key is matched alone with the organization, with no
    ''' other location key above it.
    ''' </summary>
    Public Function ShowDialogConDatiArea(ByVal NomeServer As String, _
                                          ByVal NomeDataBase As String, _
                                          ByVal ConnectionTimeOut As Int16, _
                                          ByVal SIDOrganizzazione As Guid, _
                                          ByVal SIDArea As Guid, _
                                          ByVal SIDDocumento As Guid, _
                                          ByRef NomeDocumento As String) As Boolean

        'Funzione di visualizzazione della finestra
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_AREA)

        'Inserisce i parametri nelle variabili di classe
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDArea_internal = SIDArea
        SIDDocumento_internal = SIDDocumento

        'Carica eventualmente un documento esistente da database
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, _
                                      NomeDataBase_internal, _
                                      ComponiStringaQuery, _
                                      ComponiStringaQueryFallback1, _
                                      ComponiStringaQueryFallback2)
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If

        'Visualizza la finestra
        ShowDialog()

        'Restituisce i valori da restituire dalla funzione
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Entry point for TIPO_SITO; like the other location kinds it has no fallback queries and one
    ''' key besides organization and document.
    ''' </summary>
    Public Function ShowDialogConDatiSito(ByVal NomeServer As String, _
                                          ByVal NomeDataBase As String, _
                                          ByVal ConnectionTimeOut As Int16, _
                                          ByVal SIDOrganizzazione As Guid, _
                                          ByVal SIDSito As Guid, _
                                          ByVal SIDDocumento As Guid, _
                                          ByRef NomeDocumento As String) As Boolean

        'Funzione di visualizzazione della finestra
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_SITO)

        'Inserisce i parametri nelle variabili di classe
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDSito_internal = SIDSito
        SIDDocumento_internal = SIDDocumento

        'Carica eventualmente un documento esistente da database
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, _
                                      NomeDataBase_internal, _
                                      ComponiStringaQuery, _
                                      ComponiStringaQueryFallback1, _
                                      ComponiStringaQueryFallback2)
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If

        'Visualizza la finestra
        ShowDialog()

        'Restituisce i valori da restituire dalla funzione
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Entry point for TIPO_BUILDING; organization, SIDBuilding and document form the whole key.
    ''' </summary>
    Public Function ShowDialogConDatiBuilding(ByVal NomeServer As String, _
                                              ByVal NomeDataBase As String, _
                                              ByVal ConnectionTimeOut As Int16, _
                                              ByVal SIDOrganizzazione As Guid, _
                                              ByVal SIDBuilding As Guid, _
                                              ByVal SIDDocumento As Guid, _
                                              ByRef NomeDocumento As String) As Boolean

        'Funzione di visualizzazione della finestra
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_BUILDING)

        'Inserisce i parametri nelle variabili di classe
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDBuilding_internal = SIDBuilding
        SIDDocumento_internal = SIDDocumento

        'Carica eventualmente un documento esistente da database
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, _
                                      NomeDataBase_internal, _
                                      ComponiStringaQuery, _
                                      ComponiStringaQueryFallback1, _
                                      ComponiStringaQueryFallback2)
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If

        'Visualizza la finestra
        ShowDialog()

        'Restituisce i valori da restituire dalla funzione
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Entry point for TIPO_PIANO; organization, SIDPiano and document form the whole key.
    ''' </summary>
    Public Function ShowDialogConDatiPiano(ByVal NomeServer As String, _
                                           ByVal NomeDataBase As String, _
                                           ByVal ConnectionTimeOut As Int16, _
                                           ByVal SIDOrganizzazione As Guid, _
                                           ByVal SIDPiano As Guid, _
                                           ByVal SIDDocumento As Guid, _
                                           ByRef NomeDocumento As String) As Boolean

        'Funzione di visualizzazione della finestra
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_PIANO)

        'Inserisce i parametri nelle variabili di classe
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDPiano_internal = SIDPiano
        SIDDocumento_internal = SIDDocumento

        'Carica eventualmente un documento esistente da database
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, _
                                      NomeDataBase_internal, _
                                      ComponiStringaQuery, _
                                      ComponiStringaQueryFallback1, _
                                      ComponiStringaQueryFallback2)
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If

        'Visualizza la finestra
        ShowDialog()

        'Restituisce i valori da restituire dalla funzione
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Entry point for TIPO_ROOM, the last of the location kinds; its key is organization, SIDRoom
    ''' and document.
    ''' </summary>
    Public Function ShowDialogConDatiRoom(ByVal NomeServer As String, _
                                          ByVal NomeDataBase As String, _
                                          ByVal ConnectionTimeOut As Int16, _
                                          ByVal SIDOrganizzazione As Guid, _
                                          ByVal SIDRoom As Guid, _
                                          ByVal SIDDocumento As Guid, _
                                          ByRef NomeDocumento As String) As Boolean

        'Funzione di visualizzazione della finestra
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_ROOM)

        'Inserisce i parametri nelle variabili di classe
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDRoom_internal = SIDRoom
        SIDDocumento_internal = SIDDocumento

        'Carica eventualmente un documento esistente da database
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, _
                                      NomeDataBase_internal, _
                                      ComponiStringaQuery, _
                                      ComponiStringaQueryFallback1, _
                                      ComponiStringaQueryFallback2)
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If

        'Visualizza la finestra
        ShowDialog()

        'Restituisce i valori da restituire dalla funzione
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Works on the caller's XElement instead of the database: name and type come from the
    ''' arguments, not from a lookup, and the buttons are set directly. InizializzaFinestra gets an
    ''' empty server and database, yet the icon lookup uses the server and database given here.
    ''' NomeDocumento is ByVal, so only the Boolean comes back.
    ''' </summary>
    Public Function ShowDialogConDatiCacheXML(ByRef CacheDocumentiXML As XElement, _
                                              ByVal NomeServer As String,
                                              ByVal NomeDatabase As String,
                                              ByVal SIDDocumento As Guid,
                                              ByVal IsLink As Boolean,
                                              ByVal NomeDocumento As String) As Boolean

        'Funzione di visualizzazione della finestra
        InizializzaFinestra("", "", 0, TipoFinestraDocumenti.CACHE_XML)

        'Inserisce i parametri nelle variabili di classe
        SIDDocumento_internal = SIDDocumento
        ' Keeps a reference to the caller's element, so additions and removals in ButtonOK_Click
        ' are seen by the caller.
        CacheDocumentiXML_internal = CacheDocumentiXML

        'Posizionamento del campo
        TextBoxNomeDocumento.Text = NomeDocumento
        ' The name is fixed here; a different one can only arrive by choosing a file with Sfoglia.
        TextBoxNomeDocumento.ReadOnly = True

        'Attivazione del pulsante di ricerca dei documenti
        ButtonSfoglia.Enabled = True

        'Ricerca il documento nella cache
        If SIDDocumento = GUID_NULLO Then
            ' No document yet: there is nothing to save or open, so all three document buttons are
            ' off.
            ButtonSalvaFile.Enabled = False
            ButtonApriFile.Enabled = False
            ButtonApriLink.Enabled = False
        Else
            ' IsLink here is the argument; IsLink_internal keeps its default True unless Sfoglia
            ' runs, so OK still follows the link paths for an existing document.
            If IsLink = False Then
                'Se il documento è un file
                'Carica l'estensione del file
                CaricaImmagineEstensione(NomeServer, NomeDatabase, RecuperaEstensione(NomeDocumento))

                'Attiva i pulsanti di apertura e salvataggio del file
                ButtonSalvaFile.Enabled = True
                ' Saving and opening a cached file go through
                ' VisualizzaOSalvaDocumentoPrelevatoDaCacheXML, which finds the element by
                ' SIDDocumento_internal.
                ButtonApriFile.Enabled = True
            Else
                'Solo per links
                'Attiva il pulsante di apertura del link
                ButtonApriLink.Enabled = True
            End If
        End If

        'Visualizza la finestra
        ShowDialog()

        'Restituisce i valori da restituire dalla funzione
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' The document comes from the in-memory list; the database connection, with a fixed timeout of
    ''' 30, is used only for the extension icon.
    ''' </summary>
    Public Function ShowDialogConDatiCacheOggetti(ByRef CacheOggettiDocumento As OggettoListaDocumenti, _
                                                  ByVal NomeServer As String,
                                                  ByVal NomeDatabase As String,
                                                  ByVal SIDDocumento As Guid) As Boolean

        'Funzione di visualizzazione della finestra
        InizializzaFinestra(NomeServer, NomeDatabase, 30, TipoFinestraDocumenti.CACHE_OGGETTI)

        'Inserisce i parametri nelle variabili di classe
        SIDDocumento_internal = SIDDocumento
        ' Must be set before CaricaDocumentoDaCacheOggetti below, which searches this list.
        CacheOggettiDocumento_internal = CacheOggettiDocumento

        ' An existing document is looked up by key in the list rather than by query, so no
        ' fallback applies.
        If SIDDocumento_internal <> GUID_NULLO Then
            'Nel caso della cache oggetti, il documento viene letto dalla lista in memoria
            CaricaDocumentoDaCacheOggetti(NomeServer_internal, NomeDataBase_internal, SIDDocumento)
        Else
            'Se il documento non esiste
            TextBoxNomeDocumento.Text = ""
            ' Editable so a link can be typed; Sfoglia remains the way to pick a file.
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If

        'Visualizza la finestra
        ShowDialog()

        'Restituisce i valori da restituire dalla funzione
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Runs the primary query and, only if it throws, the first fallback, then the second, skipping
    ''' any fallback that is blank. From the first row it shows the name and enables either save and
    ''' open file, after loading the extension icon, or open link. A connection or query failure is
    ''' not shown to the user; the box just stays read-only and unfilled.
    ''' </summary>
    Public Sub CaricaDocumentoDaDatabase(ByVal Server As String, _
                                         ByVal DataBase As String, _
                                         ByVal StringaSQL As String, _
                                         ByVal StringaSQLFallback1 As String, _
                                         ByVal StringaSQLFallback2 As String)
        'Apre il database, in modo da caricare tutte le informazioni
        Dim SqlConnessione As SqlConnection
        Dim SqlComando As SqlCommand
        Dim SqlLettore As SqlDataReader = Nothing
        ' Starts False; set True by any failed step and reset to False before each fallback
        ' attempt, so after the chain it tells whether the last tried query succeeded.
        Dim ErroreRilevato As Boolean
        Dim NomeDocumento As String = ""
        ' Overwritten whenever a reader is read, from the row when there is one and with False
        ' when there is none.
        Dim IsLink As Boolean = True 'True = Documento link

        'Disabilita il campo di testo
        TextBoxNomeDocumento.ReadOnly = True

        'Connessione al database
        SqlConnessione = New SqlConnection(LogiXSP_internal.StringaConnessione(Server, DataBase))

        'Provo ad aprire la connessione
        Try
            ' A failed Open skips everything below, including every query, and leaves the name box
            ' read-only.
            SqlConnessione.Open()
        Catch Ex As Exception
            ErroreRilevato = True
            ' The message is kept in a local and not shown, so a failed connection simply leaves
            ' the form without a loaded name.
            Dim MessaggioErrore As String = Ex.Message
        End Try

        'Se non ci sono stati errori
        If ErroreRilevato = False Then

            'Popolamento delle caselle di testo del form
            SqlComando = New SqlCommand(StringaSQL, SqlConnessione)

            'Esegue il comando e immette il risultato nel datareader
            Try
                ' Any exception from the primary query sends control to the fallbacks below.
                SqlLettore = SqlComando.ExecuteReader
            Catch Ex As Exception
                Dim MessaggioErrore As String = Ex.Message
                ErroreRilevato = True
            End Try

            ' Worked path for TIPO_CHIAMATA on 3.5.0: the StoricoChiamateDocumenti query throws,
            ' the VWListOfTicketsAssignedToMyGroupsAttachments query is tried, and if that also
            ' throws the VWListOfTicketsAssignedToMeAttachments one. Other kinds have a blank
            ' first fallback, so ErroreRilevato stays True.
            If ErroreRilevato = True Then
                If StringaSQLFallback1.Trim <> "" Then

                    'Carica la query di fallback
                    ErroreRilevato = False
                    ' The same open connection is reused; the command that threw opened no reader,
                    ' so nothing blocks this one.
                    SqlComando = New SqlCommand(StringaSQLFallback1, SqlConnessione)
                    Try
                        SqlLettore = SqlComando.ExecuteReader
                    Catch Ex As Exception
                        ErroreRilevato = True
                        Dim MessaggioErrore As String = Ex.Message
                    End Try

                    If ErroreRilevato = True Then
                        If StringaSQLFallback2.Trim <> "" Then

                            'Carica la query di fallback
                            ErroreRilevato = False
                            ' The last attempt; if it throws too, ErroreRilevato stays True and
                            ' nothing is read.
                            SqlComando = New SqlCommand(StringaSQLFallback2, SqlConnessione)
                            Try
                                SqlLettore = SqlComando.ExecuteReader
                            Catch Ex As Exception
                                ErroreRilevato = True
                                Dim MessaggioErrore As String = Ex.Message
                            End Try

                        End If
                    End If

                End If
            End If

            'Legge il risultato
            If Not ErroreRilevato Then
                ' Only the first row is read; any further matching rows are ignored.
                With SqlLettore
                    If .HasRows = True Then
                        .Read()
                        ' Column 0 is the name, trimmed; column 1 is IsLink, in the order both
                        ' SELECT lists use.
                        NomeDocumento = .GetString(0).Trim
                        IsLink = .GetBoolean(1)
                    Else
                        ' No row: empty name and IsLink False, which takes the file branch below
                        ' with the extension of an empty name.
                        NomeDocumento = ""
                        IsLink = False
                    End If
                    ' Closed before CaricaImmagineEstensione runs, which opens a connection of its
                    ' own.
                    .Close()
                End With
                ' Shown in the box already made read-only above, so a loaded name can be changed
                ' only by choosing a new file.
                TextBoxNomeDocumento.Text = NomeDocumento

                'Previene il cambio dei valori
                If Not IsLink = True Then

                    'Caricamento dei dati di immagine nel controllo di visualizzazione
                    CaricaImmagineEstensione(Server, DataBase, RecuperaEstensione(NomeDocumento))

                    'Attiva i pulsanti di apertura e salvataggio del file
                    ButtonSalvaFile.Enabled = True
                    ' Files get save and open; the link branch enables only open link.
                    ButtonApriFile.Enabled = True
                Else

                    'Solo per links
                    'Attiva il pulsante di apertura del link
                    ButtonApriLink.Enabled = True
                End If
            End If

            'Chiude il database
            SqlConnessione.Close()
        End If
    End Sub

    ''' <summary>
    ''' Linear search of the cached list by SIDDocumento; the first match fills the box and enables
    ''' the buttons the same way the database load does. Server and database are used only for the
    ''' extension icon.
    ''' </summary>
    Public Sub CaricaDocumentoDaCacheOggetti(ByVal Server As String, ByVal DataBase As String, ByVal SIDDocumento As Guid)
        Dim NomeDocumento As String = ""
        Dim IsLink As Boolean = True 'True = Documento link
        Dim DocumentoTrovato As Boolean = False

        'Disabilita il campo di testo
        TextBoxNomeDocumento.ReadOnly = True

        'Cerca il documento nella cache oggetti
        For Each DocumentoCorrente As OggettoDocumento In CacheOggettiDocumento_internal.ListaDocumenti
            ' Key comparison only; names do not matter here.
            If DocumentoCorrente.SIDDocumento = SIDDocumento Then
                DocumentoTrovato = True

                NomeDocumento = DocumentoCorrente.NomeDocumento
                IsLink = DocumentoCorrente.IsLink
                ' Stops at the first match, so a later entry with the same key is never looked at.
                Exit For
            End If
        Next

        'Se il documento esiste nella cache oggetti
        If DocumentoTrovato Then
            'Carica il nome del documento
            TextBoxNomeDocumento.Text = NomeDocumento

            'Previene il cambio dei valori
            If Not IsLink = True Then

                'Caricamento dei dati di immagine nel controllo di visualizzazione
                CaricaImmagineEstensione(Server, DataBase, RecuperaEstensione(NomeDocumento))

                'Attiva i pulsanti di apertura e salvataggio del file
                ButtonSalvaFile.Enabled = True
                ButtonApriFile.Enabled = True
            Else

                'Solo per links
                'Attiva il pulsante di apertura del link
                ButtonApriLink.Enabled = True
            End If
        Else
            ' Not found: only a message is shown; the box stays read-only and no document button
            ' is enabled.
            MsgBox(My.Resources.Oggetto_non_trovato, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Builds "Select NomeDocumento, IsLink" for the current kind, filtered on the organization,
    ''' the kind's keys and the document. For TIPO_AREA with keys o, a and d it returns "Select
    ''' NomeDocumento, IsLink from AreeDocumenti where SIDOrganizzazione = 'o' and SIDArea = 'a' and
    ''' SIDDocumento = 'd'", with extra spaces before each "and".
    ''' </summary>
    Public Function ComponiStringaQuery() As String
        Dim StringaSQL As String = ""

        'Crea la stringa di Query
        Select Case TipoFinestra_internal
            Case TipoFinestraDocumenti.TIPO_MODELLO_HARDWARE
                StringaSQL = "Select NomeDocumento, IsLink"
                StringaSQL += " from ModelliHardwareDocumenti"
                ' Guid.ToString gives the hyphenated 36-character form, wrapped here in single
                ' quotes as a literal.
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDTipoHardware = '" & SIDTipoHardware_internal.ToString & "'"
                StringaSQL += "   and SIDProduttoreHardware = '" & SIDProduttoreHardware_internal.ToString & "'"
                StringaSQL += "   and SIDModelloHardware = '" & SIDModelloHardware_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            ' Three filters only: organization, hardware and document.
            Case TipoFinestraDocumenti.TIPO_HARDWARE
                StringaSQL = "Select NomeDocumento, IsLink"
                StringaSQL += " from HardwareDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDHardware = '" & SIDHardware_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_CHIAMATA
                StringaSQL = "Select NomeDocumento, IsLink"
                StringaSQL += " from StoricoChiamateDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                ' Year and number are appended unquoted: year 7 and number 42 give "and
                ' AnnoRiferimento = 7 and NumeroChiamata = 42".
                StringaSQL += "   and AnnoRiferimento = " & AnnoRiferimento_internal
                StringaSQL += "   and NumeroChiamata = " & NumeroChiamata_internal
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            ' Filters on the service key but not on SIDGruppoDiServizi_internal, unlike the read
            ' query for the same kind.
            Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD
                StringaSQL = "Select NomeDocumento, IsLink"
                StringaSQL += " from SEGruppiDiServiziServiziEnterpriseDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDServizioEnterprise = '" & SIDServizioEnterprise_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            ' Same filters as the standard kind; only the table name differs.
            Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_PUBBLICI
                StringaSQL = "Select NomeDocumento, IsLink"
                StringaSQL += " from SEGruppiDiServiziServiziEnterpriseDocumentiPubblici"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDServizioEnterprise = '" & SIDServizioEnterprise_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            ' Filters on organization, SIDPostazione and document.
            Case TipoFinestraDocumenti.TIPO_POSTAZIONE
                StringaSQL = "Select NomeDocumento, IsLink"
                StringaSQL += " from PostazioniDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDPostazione = '" & SIDPostazione_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_CONTRATTO
                ' Below 3.5.0 the contract row is found without the supplier; from 3.5.0
                ' SIDFornitore_internal is added, so 3.4.x databases get the shorter WHERE clause.
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    StringaSQL = "Select NomeDocumento, IsLink"
                    StringaSQL += " from ContrattiDocumenti"
                    StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    StringaSQL += "   and SIDContratto = '" & SIDContratto_internal.ToString & "'"
                    StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"
                Else
                    StringaSQL = "Select NomeDocumento, IsLink"
                    StringaSQL += " from ContrattiDocumenti"
                    StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    StringaSQL += "   and SIDFornitore = '" & SIDFornitore_internal.ToString & "'"
                    StringaSQL += "   and SIDContratto = '" & SIDContratto_internal.ToString & "'"
                    StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"
                End If

            ' Level 1 needs only its own key besides organization and document.
            Case TipoFinestraDocumenti.TIPO_PROBLEMA1
                StringaSQL = "Select NomeDocumento, IsLink"
                StringaSQL += " from TipiProblema1Documenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            ' Level 2 is matched on both level keys.
            Case TipoFinestraDocumenti.TIPO_PROBLEMA2
                StringaSQL = "Select NomeDocumento, IsLink"
                StringaSQL += " from TipiProblema2Documenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                StringaSQL += "   and SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            ' Level 3 is matched on all three level keys.
            Case TipoFinestraDocumenti.TIPO_PROBLEMA3
                StringaSQL = "Select NomeDocumento, IsLink"
                StringaSQL += " from TipiProblema3Documenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                StringaSQL += "   and SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
                StringaSQL += "   and SIDTipoProblema3 = '" & SIDTipoProblema3_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            ' SIDFornitore_internal here is the supplier itself rather than a contract filter.
            Case TipoFinestraDocumenti.TIPO_FORNITORE
                StringaSQL = "Select NomeDocumento, IsLink"
                StringaSQL += " from FornitoriDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDFornitore = '" & SIDFornitore_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            ' Only organization and document filter this table.
            Case TipoFinestraDocumenti.TIPO_ORGANIZZAZIONE
                StringaSQL = "Select NomeDocumento, IsLink"
                StringaSQL += " from OrganizzazioniDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            ' Each location kind below uses its own table and key, with no parent location in the
            ' filter.
            Case TipoFinestraDocumenti.TIPO_AREA
                StringaSQL = "Select NomeDocumento, IsLink"
                StringaSQL += " from AreeDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDArea = '" & SIDArea_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_SITO
                StringaSQL = "Select NomeDocumento, IsLink"
                StringaSQL += " from SitiDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDSito = '" & SIDSito_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_BUILDING
                StringaSQL = "Select NomeDocumento, IsLink"
                StringaSQL += " from BuildingDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDBuilding = '" & SIDBuilding_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_PIANO
                StringaSQL = "Select NomeDocumento, IsLink"
                StringaSQL += " from PianiDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDPiano = '" & SIDPiano_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_ROOM
                StringaSQL = "Select NomeDocumento, IsLink"
                StringaSQL += " from RoomsDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDRoom = '" & SIDRoom_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

        End Select

        ' Kinds that match no Case, the two cache kinds, get an empty string.
        Return StringaSQL
    End Function

    ''' <summary>
    ''' Returns a query only for TIPO_CHIAMATA on database 3.5.0 or newer; an empty string tells the
    ''' callers to stop after the primary query.
    ''' </summary>
    Public Function ComponiStringaQueryFallback1() As String
        Dim StringaSQL As String = ""

        'Crea la stringa di Query
        Select Case TipoFinestra_internal
            Case TipoFinestraDocumenti.TIPO_CHIAMATA
                ' Below 3.5.0 the empty result makes the callers skip this fallback and the next
                ' one.
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    StringaSQL = ""
                Else
                    StringaSQL = "Select NomeDocumento, IsLink"
                    ' Same columns and filters as the primary call query but read from
                    ' VWListOfTicketsAssignedToMyGroupsAttachments.
                    StringaSQL += " from VWListOfTicketsAssignedToMyGroupsAttachments"
                    StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    StringaSQL += "   and AnnoRiferimento = " & AnnoRiferimento_internal
                    StringaSQL += "   and NumeroChiamata = " & NumeroChiamata_internal
                    StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"
                End If

            ' Every other kind has no fallback.
            Case Else
                StringaSQL = ""
        End Select

        Return StringaSQL
    End Function

    ''' <summary>
    ''' Tried only after both the primary query and the first fallback have thrown; again only for
    ''' TIPO_CHIAMATA from 3.5.0.
    ''' </summary>
    Public Function ComponiStringaQueryFallback2() As String
        Dim StringaSQL As String = ""

        'Crea la stringa di Query
        Select Case TipoFinestra_internal
            Case TipoFinestraDocumenti.TIPO_CHIAMATA
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    StringaSQL = ""
                Else
                    StringaSQL = "Select NomeDocumento, IsLink"
                    ' Same filters read from VWListOfTicketsAssignedToMeAttachments.
                    StringaSQL += " from VWListOfTicketsAssignedToMeAttachments"
                    StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    StringaSQL += "   and AnnoRiferimento = " & AnnoRiferimento_internal
                    StringaSQL += "   and NumeroChiamata = " & NumeroChiamata_internal
                    StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"
                End If

            Case Else
                ' Every other kind has no second fallback.
                StringaSQL = ""
        End Select

        Return StringaSQL
    End Function

    ''' <summary>
    ''' Same cases as ComponiStringaQuery but selecting the name and the stored bytes in
    ''' ImageDocumento, for VisualizzaOSalvaDocumentoPrelevatoDaDatabase. For the enterprise-service
    ''' kinds it also filters on SIDGruppoDiServizi_internal, and the call year and number are
    ''' quoted.
    ''' </summary>
    Public Function ComponiStringaQueryLetturaDocumento() As String
        Dim StringaSQL As String = ""

        'Crea la stringa di Query
        Select Case TipoFinestra_internal
            Case TipoFinestraDocumenti.TIPO_MODELLO_HARDWARE
                StringaSQL = "Select NomeDocumento, ImageDocumento"
                StringaSQL += " from ModelliHardwareDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDTipoHardware = '" & SIDTipoHardware_internal.ToString & "'"
                StringaSQL += "   and SIDProduttoreHardware = '" & SIDProduttoreHardware_internal.ToString & "'"
                StringaSQL += "   and SIDModelloHardware = '" & SIDModelloHardware_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_HARDWARE
                StringaSQL = "Select NomeDocumento, ImageDocumento"
                StringaSQL += " from HardwareDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDHardware = '" & SIDHardware_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_CHIAMATA
                StringaSQL = "Select NomeDocumento, ImageDocumento"
                StringaSQL += " from StoricoChiamateDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                ' Quoted here: year 7 and number 42 give "and AnnoRiferimento = '7' and
                ' NumeroChiamata = '42'".
                StringaSQL += "   and AnnoRiferimento = '" & AnnoRiferimento_internal.ToString & "'"
                StringaSQL += "   and NumeroChiamata = '" & NumeroChiamata_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD
                StringaSQL = "Select NomeDocumento, ImageDocumento"
                StringaSQL += " from SEGruppiDiServiziServiziEnterpriseDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                ' Both group and service keys filter this read.
                StringaSQL += "   and SIDGruppoDiServizi = '" & SIDGruppoDiServizi_internal.ToString & "'"
                StringaSQL += "   and SIDServizioEnterprise = '" & SIDServizioEnterprise_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_PUBBLICI
                StringaSQL = "Select NomeDocumento, ImageDocumento"
                StringaSQL += " from SEGruppiDiServiziServiziEnterpriseDocumentiPubblici"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDGruppoDiServizi = '" & SIDGruppoDiServizi_internal.ToString & "'"
                StringaSQL += "   and SIDServizioEnterprise = '" & SIDServizioEnterprise_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_POSTAZIONE
                StringaSQL = "Select NomeDocumento, ImageDocumento"
                StringaSQL += " from PostazioniDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDPostazione = '" & SIDPostazione_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_CONTRATTO
                ' Same 3.5.0 switch as the name lookup: the supplier filter is added from 3.5.0
                ' on.
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    StringaSQL = "Select NomeDocumento, ImageDocumento"
                    StringaSQL += " from ContrattiDocumenti"
                    StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    StringaSQL += "   and SIDContratto = '" & SIDContratto_internal.ToString & "'"
                    StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"
                Else
                    StringaSQL = "Select NomeDocumento, ImageDocumento"
                    StringaSQL += " from ContrattiDocumenti"
                    StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    StringaSQL += "   and SIDFornitore = '" & SIDFornitore_internal.ToString & "'"
                    StringaSQL += "   and SIDContratto = '" & SIDContratto_internal.ToString & "'"
                    StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"
                End If

            Case TipoFinestraDocumenti.TIPO_PROBLEMA1
                StringaSQL = "Select NomeDocumento, ImageDocumento"
                StringaSQL += " from TipiProblema1Documenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_PROBLEMA2
                StringaSQL = "Select NomeDocumento, ImageDocumento"
                StringaSQL += " from TipiProblema2Documenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                StringaSQL += "   and SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            ' All three level keys filter the level-3 read.
            Case TipoFinestraDocumenti.TIPO_PROBLEMA3
                StringaSQL = "Select NomeDocumento, ImageDocumento"
                StringaSQL += " from TipiProblema3Documenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                StringaSQL += "   and SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
                StringaSQL += "   and SIDTipoProblema3 = '" & SIDTipoProblema3_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_FORNITORE
                StringaSQL = "Select NomeDocumento, ImageDocumento"
                StringaSQL += " from FornitoriDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDFornitore = '" & SIDFornitore_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_ORGANIZZAZIONE
                StringaSQL = "Select NomeDocumento, ImageDocumento"
                StringaSQL += " from OrganizzazioniDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_AREA
                StringaSQL = "Select NomeDocumento, ImageDocumento"
                StringaSQL += " from AreeDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDArea = '" & SIDArea_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_SITO
                StringaSQL = "Select NomeDocumento, ImageDocumento"
                StringaSQL += " from SitiDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDSito = '" & SIDSito_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_BUILDING
                StringaSQL = "Select NomeDocumento, ImageDocumento"
                StringaSQL += " from BuildingsDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDBuilding = '" & SIDBuilding_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_PIANO
                StringaSQL = "Select NomeDocumento, ImageDocumento"
                StringaSQL += " from PianiDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDPiano = '" & SIDPiano_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_ROOM
                StringaSQL = "Select NomeDocumento, ImageDocumento"
                StringaSQL += " from RoomsDocumenti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "   and SIDRoom = '" & SIDRoom_internal.ToString & "'"
                StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"
        End Select

        ' Empty for the cache kinds, which ButtonSalvaFile_Click and ButtonApriFile_Click route
        ' elsewhere before this builder is used.
        Return StringaSQL
    End Function

    ''' <summary>
    ''' Read counterpart of ComponiStringaQueryFallback1: a query only for TIPO_CHIAMATA from 3.5.0,
    ''' otherwise empty.
    ''' </summary>
    Public Function ComponiStringaQueryFallback1LetturaDocumento() As String
        Dim StringaSQL As String = ""

        'Crea la stringa di Query
        Select Case TipoFinestra_internal
            Case TipoFinestraDocumenti.TIPO_CHIAMATA
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    StringaSQL = ""
                Else
                    StringaSQL = "Select NomeDocumento, ImageDocumento"
                    ' Reads name and bytes from VWListOfTicketsAssignedToMyGroups with the quoted
                    ' year and number.
                    StringaSQL += " from VWListOfTicketsAssignedToMyGroups"
                    StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    StringaSQL += "   and AnnoRiferimento = '" & AnnoRiferimento_internal.ToString & "'"
                    StringaSQL += "   and NumeroChiamata = '" & NumeroChiamata_internal.ToString & "'"
                    StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"
                End If

            Case Else
                StringaSQL = ""
        End Select

        Return StringaSQL
    End Function

    ''' <summary>
    ''' Read counterpart of ComponiStringaQueryFallback2, tried last.
    ''' </summary>
    Public Function ComponiStringaQueryFallback2LetturaDocumento() As String
        Dim StringaSQL As String = ""

        'Crea la stringa di Query
        Select Case TipoFinestra_internal
            Case TipoFinestraDocumenti.TIPO_CHIAMATA
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    StringaSQL = ""
                Else
                    StringaSQL = "Select NomeDocumento, ImageDocumento"
                    ' Reads name and bytes from VWListOfTicketsAssignedToMe with the quoted year
                    ' and number.
                    StringaSQL += " from VWListOfTicketsAssignedToMe"
                    StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    StringaSQL += "   and AnnoRiferimento = '" & AnnoRiferimento_internal.ToString & "'"
                    StringaSQL += "   and NumeroChiamata = '" & NumeroChiamata_internal.ToString & "'"
                    StringaSQL += "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"
                End If

            Case Else
                StringaSQL = ""
        End Select

        Return StringaSQL
    End Function

    ''' <summary>
    ''' Called from Load, so the title and texts are set once ShowDialog starts; the browse, help,
    ''' save and open buttons keep their designer texts.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        'Imposta i testi localizzati dei controlli
        Text = My.Resources.Proprietà_documento
        LabelNomeDocumento.Text = My.Resources.Nome_documento
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

#End Region

#Region " Gestione documenti "

    ''' <summary>
    ''' Closing does not clear any field, so the entry point then returns False together with the
    ''' trimmed box text.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        'Imposta il valore di ritorno
        ValoreRitorno_internal = False

        'Chiude la finestra
        Close()
    End Sub

    ''' <summary>
    ''' Branches three ways: new or existing document by SIDDocumento_internal, then link or file by
    ''' IsLink_internal, then the procedure for TipoFinestra_internal. A new link sends an empty
    ''' byte array, a file sends its bytes, and an existing link or a file with no new path only
    ''' renames. Success sets ValoreRitorno_internal and closes; failure shows DescrizioneErrore and
    ''' keeps the dialog open.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Created up front but shown only for TIPO_CHIAMATA saves that send a document, to collect
        ' the workinfo text and whether to update it.
        Dim FinestraProprietàWorkinfo3_5_0 As New FormInserimentoWorkinfo350
        Dim TestoWorkinfo As String = ""
        ' Filled ByRef by the workinfo dialog and passed on to the asynchronous call procedure.
        Dim AggiornareWorkinfo As Boolean = False
        Dim StreamDocumento As FileStream
        Dim StreamBinario As MemoryStream
        ' Holds the trimmed document name, set a few lines below and passed as the name to every
        ' save and cache entry.
        Dim MessaggioErrore As String = ""
        ' Long counter for the byte-by-byte copy from the file stream into StreamBinario.
        Dim LetturaByte As Long
        ' Receives both a file-open failure and each procedure's ErroreProcedura; it alone decides
        ' between closing with True and showing the error.
        Dim SwErroreSuLetturaFile As Boolean = False

        'Disabilita i pulsanti
        ButtonOK.Enabled = False
        ' Both buttons are disabled for the whole save so they cannot be pressed again during
        ' DoEvents; they are re-enabled at the end whatever the outcome.
        ButtonAnnulla.Enabled = False

        'Attiva la clessidra
        Cursor = Cursors.WaitCursor
        ' Lets the wait cursor and the disabled buttons repaint before the blocking work starts.
        Application.DoEvents()

        'Inserisce lo stream nello stream per i dati binari
        StreamBinario = New MemoryStream

        'Assegnamento del nome del documento
        MessaggioErrore = TextBoxNomeDocumento.Text.Trim

        'Modifica o creazione del nome del documento
        If SIDDocumento_internal = GUID_NULLO Then
            'Creazione di un nuovo documento

            'Caricamento dello stream binario
            If IsLink_internal = True Then
                'Nel caso di link il contenuto del documento non deve essere caricato

                'Chiude lo stream documento
                StreamBinario.Close()

                ' New link: nothing is read from disk, so the empty StreamBinario is what every
                ' procedure in this Select receives.
                Select Case TipoFinestra_internal
                    ' For the object cache a new key is generated here; the database kinds below
                    ' pass SIDDocumento_internal unchanged.
                    Case TipoFinestraDocumenti.CACHE_OGGETTI
                        'Caso della gestione della sola cache oggetti

                        'Il Documento non è presente
                        Dim RispostaMsgBox As MsgBoxResult = MsgBoxResult.Yes
                        ' Built before the duplicate search so it can be added once the user's
                        ' answer is known.
                        Dim CorrenteDocumento As OggettoDocumento

                        'Modifica del SID del documento
                        SIDDocumento_internal = System.Guid.NewGuid

                        'Crea l'oggetto che deve essere inserito nella cache
                        CorrenteDocumento = New OggettoDocumento(IsLink_internal, SIDDocumento_internal, _
                                                                 MessaggioErrore, WindowsIdentity.GetCurrent.Name, _
                                                                 Date.Now, StreamBinario)

                        ' Names compare trimmed and upper-cased, so "Report.PDF " matches
                        ' "report.pdf".
                        For Each DocumentoCorrente As OggettoDocumento In CacheOggettiDocumento_internal.ListaDocumenti
                            If DocumentoCorrente.NomeDocumento.Trim.ToUpper = MessaggioErrore.Trim.ToUpper Then
                                'Se il documento è già presente

                                'Chiede se effettuare la sovrascrittura del documento
                                RispostaMsgBox = MsgBox(My.Resources.Il_documento_è_già_presente & ". " & My.Resources.Vuoi_sovrascriverlo, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)

                                ' Yes removes the old entry with the same name so the new one
                                ' replaces it; No leaves the list as it was.
                                If RispostaMsgBox = MsgBoxResult.Yes Then
                                    'Se si è deciso di sovrascrivere il documento

                                    'Rimuove il documento
                                    CacheOggettiDocumento_internal.RimuoviDocumento(DocumentoCorrente.SIDDocumento)

                                    ' Leaves the loop right after the removal, so the list is not
                                    ' enumerated further once it has changed.
                                    Exit For
                                End If
                            End If
                        Next

                        ' RispostaMsgBox starts as Yes, so with no duplicate the new entry is
                        ' added; a No on the last prompt keeps it out.
                        If RispostaMsgBox = MsgBoxResult.Yes Then
                            'Se si è deciso di sovrascrivere il documento

                            'Aggiunge il documento alla cache
                            CacheOggettiDocumento_internal.AggiungiDocumento(CorrenteDocumento)
                        End If

                    ' For the XML cache no link element is built here; the user only sees the
                    ' message, and SwErroreSuLetturaFile keeps False for the check below.
                    Case TipoFinestraDocumenti.CACHE_XML
                        'Caso della gestione della sola cache documenti in XML

                        MsgBox(My.Resources.La_funzione_sarà_disponibile_in_una_versione_futura_dell_applicazione, MsgBoxStyle.Critical, My.Resources.Attenzione)

                    ' Every database Case in this branch passes False as the third argument, True
                    ' in the Boolean after the name where the file branches pass False, and the
                    ' empty byte array; SIDDocumento_internal here still equals GUID_NULLO.
                    Case TipoFinestraDocumenti.TIPO_MODELLO_HARDWARE
                        'Creazione di un nuovo link su modello hardware
                        LogiXSP_internal.SPDocumentoModelloHardwareCreaOModifica(NomeServer_internal, _
                                                                                 NomeDataBase_internal, _
                                                                                 False, _
                                                                                 SIDOrganizzazione_internal, _
                                                                                 SIDTipoHardware_internal, _
                                                                                 SIDProduttoreHardware_internal, _
                                                                                 SIDModelloHardware_internal, _
                                                                                 SIDDocumento_internal, _
                                                                                 MessaggioErrore, _
                                                                                 True, _
                                                                                 StreamBinario.ToArray)

                        'Individua la presenza di errori
                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    ' Organization, hardware and document keys, then the name, True and the empty
                    ' bytes.
                    Case TipoFinestraDocumenti.TIPO_HARDWARE
                        'Creazione di un nuovo link su hardware
                        LogiXSP_internal.SPDocumentoHardwareCreaOModifica(NomeServer_internal, _
                                                                          NomeDataBase_internal, _
                                                                          False, _
                                                                          SIDOrganizzazione_internal, _
                                                                          SIDHardware_internal, _
                                                                          SIDDocumento_internal, _
                                                                          MessaggioErrore, _
                                                                          True, _
                                                                          StreamBinario.ToArray)

                        'Individua la presenza di errori
                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    ' The call kind asks for workinfo first; the save runs only when that dialog
                    ' returns True, with its text and update flag passed along.
                    Case TipoFinestraDocumenti.TIPO_CHIAMATA
                        'Creazione di un nuovo link su chiamata
                        If FinestraProprietàWorkinfo3_5_0.ShowDialogConDati(TestoWorkinfo, _
                                                                            AggiornareWorkinfo, _
                                                                            False) = True Then
                            'Se non sono stati premuti tasti ESC

                            'Messaggio di avviso
                            Cursor = Cursors.WaitCursor
                            ' Sets the wait cursor again after the workinfo dialog and lets it
                            ' repaint before the call.
                            Application.DoEvents()

                            ' The only save without the leading Boolean argument; it also carries
                            ' TestoWorkinfo and AggiornareWorkinfo after the bytes.
                            LogiXSP_internal.EseguiProcessoAScalare_SPDocumentoChiamataCreaOModifica_ASYNC(NomeServer_internal, _
                                                                                                           NomeDataBase_internal, _
                                                                                                           SIDOrganizzazione_internal, _
                                                                                                           SIDTipoChiamata_internal, _
                                                                                                           AnnoRiferimento_internal, _
                                                                                                           NumeroChiamata_internal, _
                                                                                                           SIDDocumento_internal, _
                                                                                                           MessaggioErrore, _
                                                                                                           True, _
                                                                                                           StreamBinario.ToArray, _
                                                                                                           TestoWorkinfo, _
                                                                                                           AggiornareWorkinfo)

                            'Messaggio di avviso
                            Cursor = Cursors.Default

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura
                        End If

                    ' Group and service keys both go to the standard enterprise-service procedure.
                    Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD
                        'Creazione di un nuovo link su servizio enterprise
                        LogiXSP_internal.SPDocumentoServizioEnterpriseCreaOModifica(NomeServer_internal, _
                                                                                    NomeDataBase_internal, _
                                                                                    False, _
                                                                                    SIDOrganizzazione_internal, _
                                                                                    SIDGruppoDiServizi_internal, _
                                                                                    SIDServizioEnterprise_internal, _
                                                                                    SIDDocumento_internal, _
                                                                                    MessaggioErrore, _
                                                                                    True, _
                                                                                    StreamBinario.ToArray)

                        'Individua la presenza di errori
                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    ' Same argument list as the standard Case; only the procedure differs.
                    Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_PUBBLICI
                        'Creazione di un nuovo link su servizio enterprise documenti pubblici
                        LogiXSP_internal.SPDocumentoPubblicoServizioEnterpriseCreaOModifica(NomeServer_internal, _
                                                                                            NomeDataBase_internal, _
                                                                                            False, _
                                                                                            SIDOrganizzazione_internal, _
                                                                                            SIDGruppoDiServizi_internal, _
                                                                                            SIDServizioEnterprise_internal, _
                                                                                            SIDDocumento_internal, _
                                                                                            MessaggioErrore, _
                                                                                            True, _
                                                                                            StreamBinario.ToArray)

                        'Individua la presenza di errori
                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    ' Organization, workstation and document keys, then the name and the empty
                    ' bytes.
                    Case TipoFinestraDocumenti.TIPO_POSTAZIONE
                        'Creazione di un nuovo link su postazione
                        LogiXSP_internal.SPDocumentoPostazioneCreaOModifica(NomeServer_internal, _
                                                                            NomeDataBase_internal, _
                                                                            False, _
                                                                            SIDOrganizzazione_internal, _
                                                                            SIDPostazione_internal, _
                                                                            SIDDocumento_internal, _
                                                                            MessaggioErrore, _
                                                                            True, _
                                                                            StreamBinario.ToArray)

                        'Individua la presenza di errori
                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    ' SIDFornitore_internal is passed whichever contract entry point was used to
                    ' open the dialog.
                    Case TipoFinestraDocumenti.TIPO_CONTRATTO
                        'Creazione di un nuovo link su contratto
                        LogiXSP_internal.SPDocumentoContrattoCreaOModifica(NomeServer_internal, _
                                                                           NomeDataBase_internal, _
                                                                           False, _
                                                                           SIDOrganizzazione_internal, _
                                                                           SIDFornitore_internal, _
                                                                           SIDContratto_internal, _
                                                                           SIDDocumento_internal, _
                                                                           MessaggioErrore, _
                                                                           True, _
                                                                           StreamBinario.ToArray)

                        'Individua la presenza di errori
                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    ' Only the level-1 key besides organization and document.
                    Case TipoFinestraDocumenti.TIPO_PROBLEMA1
                        'Creazione di un nuovo link su tipo problema 1
                        LogiXSP_internal.SPDocumentoTipoProblema1CreaOModifica(NomeServer_internal, _
                                                                               NomeDataBase_internal, _
                                                                               False, _
                                                                               SIDOrganizzazione_internal, _
                                                                               SIDTipoProblema1_internal, _
                                                                               SIDDocumento_internal, _
                                                                               MessaggioErrore, _
                                                                               True, _
                                                                               StreamBinario.ToArray)

                        'Individua la presenza di errori
                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    ' Levels 1 and 2, in that order, before the document key.
                    Case TipoFinestraDocumenti.TIPO_PROBLEMA2
                        'Creazione di un nuovo link su tipo problema 2
                        LogiXSP_internal.SPDocumentoTipoProblema2CreaOModifica(NomeServer_internal, _
                                                                               NomeDataBase_internal, _
                                                                               False, _
                                                                               SIDOrganizzazione_internal, _
                                                                               SIDTipoProblema1_internal, _
                                                                               SIDTipoProblema2_internal, _
                                                                               SIDDocumento_internal, _
                                                                               MessaggioErrore, _
                                                                               True, _
                                                                               StreamBinario.ToArray)

                        'Individua la presenza di errori
                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    ' All three levels, outermost first, before the document key.
                    Case TipoFinestraDocumenti.TIPO_PROBLEMA3
                        'Creazione di un nuovo link su tipo problema 3
                        LogiXSP_internal.SPDocumentoTipoProblema3CreaOModifica(NomeServer_internal, _
                                                                               NomeDataBase_internal, _
                                                                               False, _
                                                                               SIDOrganizzazione_internal, _
                                                                               SIDTipoProblema1_internal, _
                                                                               SIDTipoProblema2_internal, _
                                                                               SIDTipoProblema3_internal, _
                                                                               SIDDocumento_internal, _
                                                                               MessaggioErrore, _
                                                                               True, _
                                                                               StreamBinario.ToArray)

                        'Individua la presenza di errori
                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    ' Supplier key as the only key besides organization and document.
                    Case TipoFinestraDocumenti.TIPO_FORNITORE
                        'Creazione di un nuovo link su fornitore
                        LogiXSP_internal.SPDocumentoFornitoreCreaOModifica(NomeServer_internal, _
                                                                           NomeDataBase_internal, _
                                                                           False, _
                                                                           SIDOrganizzazione_internal, _
                                                                           SIDFornitore_internal, _
                                                                           SIDDocumento_internal, _
                                                                           MessaggioErrore, _
                                                                           True, _
                                                                           StreamBinario.ToArray)

                        'Individua la presenza di errori
                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    ' The shortest argument list: organization and document keys only.
                    Case TipoFinestraDocumenti.TIPO_ORGANIZZAZIONE
                        'Creazione di un nuovo link su organizzazione
                        LogiXSP_internal.SPDocumentoOrganizzazioneCreaOModifica(NomeServer_internal, _
                                                                                NomeDataBase_internal, _
                                                                                False, _
                                                                                SIDOrganizzazione_internal, _
                                                                                SIDDocumento_internal, _
                                                                                MessaggioErrore, _
                                                                                True, _
                                                                                StreamBinario.ToArray)

                        'Individua la presenza di errori
                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    ' Each location Case from here on passes one location key besides organization
                    ' and document.
                    Case TipoFinestraDocumenti.TIPO_AREA
                        'Creazione di un nuovo link su area
                        LogiXSP_internal.SPDocumentoAreaCreaOModifica(NomeServer_internal, _
                                                                      NomeDataBase_internal, _
                                                                      False, _
                                                                      SIDOrganizzazione_internal, _
                                                                      SIDArea_internal, _
                                                                      SIDDocumento_internal, _
                                                                      MessaggioErrore, _
                                                                      True, _
                                                                      StreamBinario.ToArray)

                        'Individua la presenza di errori
                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_SITO
                        'Creazione di un nuovo link su sito
                        LogiXSP_internal.SPDocumentoSitoCreaOModifica(NomeServer_internal, _
                                                                      NomeDataBase_internal, _
                                                                      False, _
                                                                      SIDOrganizzazione_internal, _
                                                                      SIDSito_internal, _
                                                                      SIDDocumento_internal, _
                                                                      MessaggioErrore, _
                                                                      True, _
                                                                      StreamBinario.ToArray)

                        'Individua la presenza di errori
                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_BUILDING
                        'Creazione di un nuovo link su building
                        LogiXSP_internal.SPDocumentoBuildingCreaOModifica(NomeServer_internal, _
                                                                          NomeDataBase_internal, _
                                                                          False, _
                                                                          SIDOrganizzazione_internal, _
                                                                          SIDBuilding_internal, _
                                                                          SIDDocumento_internal, _
                                                                          MessaggioErrore, _
                                                                          True, _
                                                                          StreamBinario.ToArray)

                        'Individua la presenza di errori
                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_PIANO
                        'Creazione di un nuovo link su piano
                        LogiXSP_internal.SPDocumentoPianoCreaOModifica(NomeServer_internal, _
                                                                       NomeDataBase_internal, _
                                                                       False, _
                                                                       SIDOrganizzazione_internal, _
                                                                       SIDPiano_internal, _
                                                                       SIDDocumento_internal, _
                                                                       MessaggioErrore, _
                                                                       True, _
                                                                       StreamBinario.ToArray)

                        'Individua la presenza di errori
                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_ROOM
                        'Creazione di un nuovo link su stanza
                        LogiXSP_internal.SPDocumentoRoomCreaOModifica(NomeServer_internal, _
                                                                      NomeDataBase_internal, _
                                                                      False, _
                                                                      SIDOrganizzazione_internal, _
                                                                      SIDRoom_internal, _
                                                                      SIDDocumento_internal, _
                                                                      MessaggioErrore, _
                                                                      True, _
                                                                      StreamBinario.ToArray)

                        'Individua la presenza di errori
                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                End Select

                ' Reached for every kind; a cache kind leaves SwErroreSuLetturaFile False, so the
                ' form closes with True after the add or skip above.
                If SwErroreSuLetturaFile = False Then
                    'Prima di terminare imposta il valore di ritorno
                    ValoreRitorno_internal = True

                    'Chiude la finestra
                    Close()
                Else
                    ' On failure the dialog stays open with the entered name so the user can press
                    ' OK again or cancel.
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                'Nel caso di file
                'Apre lo stream del file
                Try
                    ' Opened read-only for the copy; a missing or locked file shows the exception
                    ' message, skips the save and leaves the dialog open.
                    StreamDocumento = New FileStream(PercorsoDocumento_internal, FileMode.Open, FileAccess.Read)
                Catch ex As Exception
                    ' Set here only for the file-open failure; the Select below is skipped
                    ' entirely when it is True.
                    SwErroreSuLetturaFile = True

                    'Notifica all'operatore che vi è un errore su lettura del file
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                ' Only a successfully opened file is copied and saved.
                If SwErroreSuLetturaFile = False Then

                    'Carica il file nello stream binario
                    For LetturaByte = 0 To StreamDocumento.Length - 1
                        ' One byte per call: LetturaByte runs from 0 to Length - 1, so a 3-byte
                        ' file takes three ReadByte calls.
                        StreamBinario.WriteByte(StreamDocumento.ReadByte())
                    Next

                    'Chiusura degli stream
                    StreamBinario.Close()
                    ' MemoryStream.ToArray still works after Close, so the closed StreamBinario
                    ' can still supply the bytes below.
                    StreamDocumento.Close()

                    'Inserisce il documento nel database

                    'Inserisce la variabile Stream nella tabella documenti
                    'La stringa di aggiornamento è del tipo:
                    'insert into Documenti(SIDDocumento, IsLink, NomeDocumento, Documento)
                    'values ('B15EC6D8-EE62-4C14-994D-61FBF2968811', 1, '', (0x56584A57305656343532353530))

                    Select Case TipoFinestra_internal
                        ' New file in the object cache: the key is generated here and the entry
                        ' carries the copied bytes.
                        Case TipoFinestraDocumenti.CACHE_OGGETTI
                            'Caso della gestione della sola cache oggetti

                            'Caricamento dettagli operazione scrittura su database
                            Dim RispostaMsgBox As MsgBoxResult = MsgBoxResult.Yes
                            ' Built with the closed StreamBinario holding the file's bytes, the
                            ' current Windows account name and the current time.
                            Dim CorrenteDocumento As OggettoDocumento

                            'Modifica del SID del documento
                            SIDDocumento_internal = System.Guid.NewGuid

                            'Crea l'oggetto che deve essere inserito nella cache
                            CorrenteDocumento = New OggettoDocumento(IsLink_internal, SIDDocumento_internal, _
                                                                     MessaggioErrore, WindowsIdentity.GetCurrent.Name, _
                                                                     Date.Now, StreamBinario)

                            For Each DocumentoCorrente As OggettoDocumento In CacheOggettiDocumento_internal.ListaDocumenti
                                ' UCase and Trim on both names, the same match as the ToUpper and
                                ' Trim test in the link branch.
                                If UCase(Trim(DocumentoCorrente.NomeDocumento)).ToString = UCase(Trim(MessaggioErrore)) Then
                                    'Se il documento è già presente

                                    'Chiede se effettuare la sovrascrittura del documento
                                    RispostaMsgBox = MsgBox(My.Resources.Il_documento_è_già_presente & ". " & My.Resources.Vuoi_sovrascriverlo, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)

                                    If RispostaMsgBox = MsgBoxResult.Yes Then
                                        'Se si è deciso di sovrascrivere il documento

                                        'Rimuove il documento
                                        CacheOggettiDocumento_internal.RimuoviDocumento(DocumentoCorrente.SIDDocumento)

                                        ' Leaves the loop right after removing, so only one
                                        ' same-named entry is replaced per save.
                                        Exit For
                                    End If
                                End If
                            Next

                            ' Added when no duplicate was found or the last answer was Yes.
                            If RispostaMsgBox = MsgBoxResult.Yes Then
                                'Se si è deciso di sovrascrivere il documento

                                'Aggiunge il documento alla cache
                                CacheOggettiDocumento_internal.AggiungiDocumento(CorrenteDocumento)
                            End If

                        ' New file in the XML cache: a new key and a Document element holding the
                        ' bytes as hex text.
                        Case TipoFinestraDocumenti.CACHE_XML
                            'Caso della gestione della sola cache documenti in XML

                            'Caricamento dettagli operazione scrittura su database
                            Dim RispostaMsgBox As MsgBoxResult = MsgBoxResult.Yes

                            'Modifica del SID del documento
                            SIDDocumento_internal = System.Guid.NewGuid

                            ' Builds a Document element whose attributes are SIDDocumento, IsLink
                            ' 0, DocumentName, Operatore and DataModifica, with the file bytes as
                            ' two lowercase hex digits each, so a 3-byte file becomes 6 characters
                            ' of text content.
                            Dim Documento As XElement = New XElement("Document", _
                                                                     New XAttribute("SIDDocumento", SIDDocumento_internal), _
                                                                     New XAttribute("IsLink", 0), _
                                                                     New XAttribute("DocumentName", MessaggioErrore), _
                                                                     New XAttribute("Operatore", WindowsIdentity.GetCurrent.Name), _
                                                                     New XAttribute("DataModifica", Date.Now), _
                                                                     ByteToString(StreamBinario.ToArray))

                            ' Every element with the same name, trimmed and upper-cased, prompts;
                            ' there is no Exit For, so each match is asked about in turn.
                            For Each XElementoTMPDocumento As XElement In CacheDocumentiXML_internal.Elements
                                If UCase(Trim(CStr(XElementoTMPDocumento.Attribute("DocumentName")))).ToString = UCase(Trim(MessaggioErrore)) Then
                                    'Se il documento è già presente

                                    'Chiede se effettuare la sovrascrittura del documento
                                    RispostaMsgBox = MsgBox(My.Resources.Il_documento_è_già_presente & ". " & My.Resources.Vuoi_sovrascriverlo, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)

                                    ' Yes removes that element; No leaves it, and if it was the
                                    ' last prompt the new element stays out.
                                    If RispostaMsgBox = MsgBoxResult.Yes Then
                                        'Se si è deciso di sovrascrivere il documento

                                        'Rimuove il documento
                                        XElementoTMPDocumento.Remove()
                                    End If
                                End If
                            Next

                            ' Added to the caller's element, which the caller sees through the
                            ' reference passed ByRef.
                            If RispostaMsgBox = MsgBoxResult.Yes Then
                                CacheDocumentiXML_internal.Add(Documento)
                            End If

                        ' File branch: the same procedures as the link branch but with False after
                        ' the name and the file's bytes.
                        Case TipoFinestraDocumenti.TIPO_MODELLO_HARDWARE
                            'Creazione di un nuovo file su modello hardware
                            LogiXSP_internal.SPDocumentoModelloHardwareCreaOModifica(NomeServer_internal, _
                                                                                     NomeDataBase_internal, _
                                                                                     False, _
                                                                                     SIDOrganizzazione_internal, _
                                                                                     SIDTipoHardware_internal, _
                                                                                     SIDProduttoreHardware_internal, _
                                                                                     SIDModelloHardware_internal, _
                                                                                     SIDDocumento_internal, _
                                                                                     MessaggioErrore, _
                                                                                     False, _
                                                                                     StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        ' Organization, hardware and document keys with False and the file bytes.
                        Case TipoFinestraDocumenti.TIPO_HARDWARE
                            'Creazione di un nuovo file su hardware
                            LogiXSP_internal.SPDocumentoHardwareCreaOModifica(NomeServer_internal, _
                                                                              NomeDataBase_internal, _
                                                                              False, _
                                                                              SIDOrganizzazione_internal, _
                                                                              SIDHardware_internal, _
                                                                              SIDDocumento_internal, _
                                                                              MessaggioErrore, _
                                                                              False, _
                                                                              StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        ' As in the link branch, the call kind saves only after the workinfo
                        ' dialog returns True.
                        Case TipoFinestraDocumenti.TIPO_CHIAMATA
                            'Creazione di un nuovo file su chiamata

                            If FinestraProprietàWorkinfo3_5_0.ShowDialogConDati(TestoWorkinfo, _
                                                                                AggiornareWorkinfo, _
                                                                                False) = True Then
                                'Se non sono stati premuti tasti ESC

                                'Messaggio di avviso
                                Cursor = Cursors.WaitCursor
                                ' Repaints the wait cursor before the possibly long upload.
                                Application.DoEvents()

                                ' Same call as the link branch but with False after the name and
                                ' the file's bytes.
                                LogiXSP_internal.EseguiProcessoAScalare_SPDocumentoChiamataCreaOModifica_ASYNC(NomeServer_internal, _
                                                                                                               NomeDataBase_internal, _
                                                                                                               SIDOrganizzazione_internal, _
                                                                                                               SIDTipoChiamata_internal, _
                                                                                                               AnnoRiferimento_internal, _
                                                                                                               NumeroChiamata_internal, _
                                                                                                               SIDDocumento_internal, _
                                                                                                               MessaggioErrore, _
                                                                                                               False, _
                                                                                                               StreamBinario.ToArray, _
                                                                                                               TestoWorkinfo, _
                                                                                                               AggiornareWorkinfo)

                                'Messaggio di avviso
                                Cursor = Cursors.Default

                                'Individua la presenza di errori
                                SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura
                            End If

                        ' Standard enterprise-service file save, with both group and service keys.
                        Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD
                            'Creazione di un nuovo file su servizio enterprise
                            LogiXSP_internal.SPDocumentoServizioEnterpriseCreaOModifica(NomeServer_internal, _
                                                                                        NomeDataBase_internal, _
                                                                                        False, _
                                                                                        SIDOrganizzazione_internal, _
                                                                                        SIDGruppoDiServizi_internal, _
                                                                                        SIDServizioEnterprise_internal, _
                                                                                        SIDDocumento_internal, _
                                                                                        MessaggioErrore, _
                                                                                        False, _
                                                                                        StreamBinario.ToArray)


                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        ' Public enterprise-service file save, same arguments as the standard one.
                        Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_PUBBLICI
                            'Creazione di un nuovo file su servizio enterprise documenti pubblici
                            LogiXSP_internal.SPDocumentoPubblicoServizioEnterpriseCreaOModifica(NomeServer_internal, _
                                                                                                NomeDataBase_internal, _
                                                                                                False, _
                                                                                                SIDOrganizzazione_internal, _
                                                                                                SIDGruppoDiServizi_internal, _
                                                                                                SIDServizioEnterprise_internal, _
                                                                                                SIDDocumento_internal, _
                                                                                                MessaggioErrore, _
                                                                                                False, _
                                                                                                StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_POSTAZIONE
                            'Creazione di un nuovo file su postazione
                            LogiXSP_internal.SPDocumentoPostazioneCreaOModifica(NomeServer_internal, _
                                                                                NomeDataBase_internal, _
                                                                                False, _
                                                                                SIDOrganizzazione_internal, _
                                                                                SIDPostazione_internal, _
                                                                                SIDDocumento_internal, _
                                                                                MessaggioErrore, _
                                                                                False, _
                                                                                StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        ' Contract file save, including the supplier key whether or not it was
                        ' set.
                        Case TipoFinestraDocumenti.TIPO_CONTRATTO
                            'Creazione di un nuovo file su contratto
                            LogiXSP_internal.SPDocumentoContrattoCreaOModifica(NomeServer_internal, _
                                                                               NomeDataBase_internal, _
                                                                               False, _
                                                                               SIDOrganizzazione_internal, _
                                                                               SIDFornitore_internal, _
                                                                               SIDContratto_internal, _
                                                                               SIDDocumento_internal, _
                                                                               MessaggioErrore, _
                                                                               False, _
                                                                               StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        ' Level-1 file save.
                        Case TipoFinestraDocumenti.TIPO_PROBLEMA1
                            'Creazione di un nuovo file su tipo problema 1
                            LogiXSP_internal.SPDocumentoTipoProblema1CreaOModifica(NomeServer_internal, _
                                                                                   NomeDataBase_internal, _
                                                                                   False, _
                                                                                   SIDOrganizzazione_internal, _
                                                                                   SIDTipoProblema1_internal, _
                                                                                   SIDDocumento_internal, _
                                                                                   MessaggioErrore, _
                                                                                   False, _
                                                                                   StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_PROBLEMA2
                            'Creazione di un nuovo file su tipo problema 2
                            LogiXSP_internal.SPDocumentoTipoProblema2CreaOModifica(NomeServer_internal, _
                                                                                   NomeDataBase_internal, _
                                                                                   False, _
                                                                                   SIDOrganizzazione_internal, _
                                                                                   SIDTipoProblema1_internal, _
                                                                                   SIDTipoProblema2_internal, _
                                                                                   SIDDocumento_internal, _
                                                                                   MessaggioErrore, _
                                                                                   False, _
                                                                                   StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        ' Level-3 file save with the full level chain.
                        Case TipoFinestraDocumenti.TIPO_PROBLEMA3
                            'Creazione di un nuovo file su tipo problema 3
                            LogiXSP_internal.SPDocumentoTipoProblema3CreaOModifica(NomeServer_internal, _
                                                                                   NomeDataBase_internal, _
                                                                                   False, _
                                                                                   SIDOrganizzazione_internal, _
                                                                                   SIDTipoProblema1_internal, _
                                                                                   SIDTipoProblema2_internal, _
                                                                                   SIDTipoProblema3_internal, _
                                                                                   SIDDocumento_internal, _
                                                                                   MessaggioErrore, _
                                                                                   False, _
                                                                                   StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_FORNITORE
                            'Creazione di un nuovo file su fornitore
                            LogiXSP_internal.SPDocumentoFornitoreCreaOModifica(NomeServer_internal, _
                                                                               NomeDataBase_internal, _
                                                                               False, _
                                                                               SIDOrganizzazione_internal, _
                                                                               SIDFornitore_internal, _
                                                                               SIDDocumento_internal, _
                                                                               MessaggioErrore, _
                                                                               False, _
                                                                               StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        ' Organization file save, with only the organization and document keys.
                        Case TipoFinestraDocumenti.TIPO_ORGANIZZAZIONE
                            'Creazione di un nuovo file su organizzazione
                            LogiXSP_internal.SPDocumentoOrganizzazioneCreaOModifica(NomeServer_internal, _
                                                                                    NomeDataBase_internal, _
                                                                                    False, _
                                                                                    SIDOrganizzazione_internal, _
                                                                                    SIDDocumento_internal, _
                                                                                    MessaggioErrore, _
                                                                                    False, _
                                                                                    StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_AREA
                            'Creazione di un nuovo file su area
                            LogiXSP_internal.SPDocumentoAreaCreaOModifica(NomeServer_internal, _
                                                                          NomeDataBase_internal, _
                                                                          False, _
                                                                          SIDOrganizzazione_internal, _
                                                                          SIDArea_internal, _
                                                                          SIDDocumento_internal, _
                                                                          MessaggioErrore, _
                                                                          False, _
                                                                          StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_SITO
                            'Creazione di un nuovo file su sito
                            LogiXSP_internal.SPDocumentoSitoCreaOModifica(NomeServer_internal, _
                                                                          NomeDataBase_internal, _
                                                                          False, _
                                                                          SIDOrganizzazione_internal, _
                                                                          SIDSito_internal, _
                                                                          SIDDocumento_internal, _
                                                                          MessaggioErrore, _
                                                                          False, _
                                                                          StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_BUILDING
                            'Creazione di un nuovo file su building
                            LogiXSP_internal.SPDocumentoBuildingCreaOModifica(NomeServer_internal, _
                                                                              NomeDataBase_internal, _
                                                                              False, _
                                                                              SIDOrganizzazione_internal, _
                                                                              SIDBuilding_internal, _
                                                                              SIDDocumento_internal, _
                                                                              MessaggioErrore, _
                                                                              False, _
                                                                              StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_PIANO
                            'Creazione di un nuovo file su piano
                            LogiXSP_internal.SPDocumentoPianoCreaOModifica(NomeServer_internal, _
                                                                           NomeDataBase_internal, _
                                                                           False, _
                                                                           SIDOrganizzazione_internal, _
                                                                           SIDPiano_internal, _
                                                                           SIDDocumento_internal, _
                                                                           MessaggioErrore, _
                                                                           False, _
                                                                           StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        ' Last location Case; the same pattern as area, site, building and floor.
                        Case TipoFinestraDocumenti.TIPO_ROOM
                            'Creazione di un nuovo file su stanza
                            LogiXSP_internal.SPDocumentoRoomCreaOModifica(NomeServer_internal, _
                                                                          NomeDataBase_internal, _
                                                                          False, _
                                                                          SIDOrganizzazione_internal, _
                                                                          SIDRoom_internal, _
                                                                          SIDDocumento_internal, _
                                                                          MessaggioErrore, _
                                                                          False, _
                                                                          StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    End Select

                    ' Close with True only when neither the file read nor the procedure reported
                    ' an error.
                    If SwErroreSuLetturaFile = False Then
                        'Prima di terminare imposta il valore di ritorno
                        ValoreRitorno_internal = True

                        'Chiude la finestra
                        Close()
                    Else
                        ' The procedure's own description is shown; the dialog stays open.
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If
            End If
        Else
            'Modifica di un documento esistente

            If IsLink_internal = True Then
                'Nel caso di un link

                Select Case TipoFinestra_internal
                    ' Existing link in the object cache: a replacement entry is built under the
                    ' same SIDDocumento_internal, with an empty stream since links carry no bytes.
                    Case TipoFinestraDocumenti.CACHE_OGGETTI
                        'Caso della gestione della sola cache oggetti

                        Dim RispostaMsgBox As MsgBoxResult = MsgBoxResult.Yes
                        ' Carries the existing key, so the replaced entry keeps its identity in
                        ' the list.
                        Dim CorrenteDocumento As OggettoDocumento

                        'Crea l'oggetto che deve essere inserito nella cache
                        CorrenteDocumento = New OggettoDocumento(IsLink_internal, SIDDocumento_internal, _
                                                                 MessaggioErrore, WindowsIdentity.GetCurrent.Name, _
                                                                 Date.Now, StreamBinario)

                        ' Looks for an entry with the new name; the entry being edited matches too
                        ' when its name is unchanged, and Yes then removes it before the re-add.
                        For Each DocumentoCorrente As OggettoDocumento In CacheOggettiDocumento_internal.ListaDocumenti
                            If UCase(Trim(DocumentoCorrente.NomeDocumento)).ToString = UCase(Trim(MessaggioErrore)) Then
                                'Se il documento è già presente

                                'Chiede se effettuare la sovrascrittura del documento
                                RispostaMsgBox = MsgBox(My.Resources.Il_documento_è_già_presente & ". " & My.Resources.Vuoi_sovrascriverlo, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)

                                ' Yes removes the matching entry by its own key.
                                If RispostaMsgBox = MsgBoxResult.Yes Then
                                    'Se si è deciso di sovrascrivere il documento

                                    'Rimuove il documento dalla cache
                                    CacheOggettiDocumento_internal.RimuoviDocumento(DocumentoCorrente.SIDDocumento)

                                    ' Leaves after the first accepted removal.
                                    Exit For
                                End If
                            End If
                        Next

                        ' With No nothing is removed or added, and the entry keeps its old data.
                        If RispostaMsgBox = MsgBoxResult.Yes Then
                            'Se si è deciso di sovrascrivere il documento

                            'Aggiunge il documento alla cache
                            CacheOggettiDocumento_internal.AggiungiDocumento(CorrenteDocumento)
                        End If

                    ' Rename only: the ModificaNome procedures take False, the keys and the new
                    ' name, with no bytes and no link flag.
                    Case TipoFinestraDocumenti.TIPO_MODELLO_HARDWARE
                        'Modifica del solo nome del documento
                        LogiXSP_internal.SPDocumentoModelloHardwareModificaNome(NomeServer_internal, _
                                                                                NomeDataBase_internal, _
                                                                                False, _
                                                                                SIDOrganizzazione_internal, _
                                                                                SIDTipoHardware_internal, _
                                                                                SIDProduttoreHardware_internal, _
                                                                                SIDModelloHardware_internal, _
                                                                                SIDDocumento_internal, _
                                                                                MessaggioErrore)

                        ' Read right after each call; every database Case sets it, so a failed
                        ' rename is reported below.
                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_HARDWARE
                        'Modifica del solo nome del documento
                        LogiXSP_internal.SPDocumentoHardwareModificaNome(NomeServer_internal, _
                                                                         NomeDataBase_internal, _
                                                                         False, _
                                                                         SIDOrganizzazione_internal, _
                                                                         SIDHardware_internal, _
                                                                         SIDDocumento_internal, _
                                                                         MessaggioErrore)

                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    ' The call rename goes straight to SPDocumentoChiamataModificaNome without the
                    ' workinfo dialog used when bytes are sent.
                    Case TipoFinestraDocumenti.TIPO_CHIAMATA
                        'Modifica del solo nome del documento
                        LogiXSP_internal.SPDocumentoChiamataModificaNome(NomeServer_internal, _
                                                                         NomeDataBase_internal, _
                                                                         False, _
                                                                         SIDOrganizzazione_internal, _
                                                                         SIDTipoChiamata_internal, _
                                                                         AnnoRiferimento_internal, _
                                                                         NumeroChiamata_internal, _
                                                                         SIDDocumento_internal, _
                                                                         MessaggioErrore)

                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    ' Rename for the standard enterprise-service kind, with group and service
                    ' keys.
                    Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD
                        'Modifica del solo nome del documento
                        LogiXSP_internal.SPDocumentoServizioEnterpriseModificaNome(NomeServer_internal, _
                                                                                   NomeDataBase_internal, _
                                                                                   False, _
                                                                                   SIDOrganizzazione_internal, _
                                                                                   SIDGruppoDiServizi_internal, _
                                                                                   SIDServizioEnterprise_internal, _
                                                                                   SIDDocumento_internal, _
                                                                                   MessaggioErrore)

                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_PUBBLICI
                        'Modifica del solo nome del documento
                        LogiXSP_internal.SPDocumentoPubblicoServizioEnterpriseModificaNome(NomeServer_internal, _
                                                                                           NomeDataBase_internal, _
                                                                                           False, _
                                                                                           SIDOrganizzazione_internal, _
                                                                                           SIDGruppoDiServizi_internal, _
                                                                                           SIDServizioEnterprise_internal, _
                                                                                           SIDDocumento_internal, _
                                                                                           MessaggioErrore)

                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_POSTAZIONE
                        'Modifica del solo nome del documento
                        LogiXSP_internal.SPDocumentoPostazioneModificaNome(NomeServer_internal, _
                                                                           NomeDataBase_internal, _
                                                                           False, _
                                                                           SIDOrganizzazione_internal, _
                                                                           SIDPostazione_internal, _
                                                                           SIDDocumento_internal, _
                                                                           MessaggioErrore)

                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    ' Contract rename with the supplier key.
                    Case TipoFinestraDocumenti.TIPO_CONTRATTO
                        'Modifica del solo nome del documento
                        LogiXSP_internal.SPDocumentoContrattoModificaNome(NomeServer_internal, _
                                                                          NomeDataBase_internal, _
                                                                          False, _
                                                                          SIDOrganizzazione_internal, _
                                                                          SIDFornitore_internal, _
                                                                          SIDContratto_internal, _
                                                                          SIDDocumento_internal, _
                                                                          MessaggioErrore)

                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_PROBLEMA1
                        'Modifica del solo nome del documento
                        LogiXSP_internal.SPDocumentoTipoProblema1ModificaNome(NomeServer_internal, _
                                                                              NomeDataBase_internal, _
                                                                              False, _
                                                                              SIDOrganizzazione_internal, _
                                                                              SIDTipoProblema1_internal, _
                                                                              SIDDocumento_internal, _
                                                                              MessaggioErrore)

                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_PROBLEMA2
                        'Modifica del solo nome del documento
                        LogiXSP_internal.SPDocumentoTipoProblema2ModificaNome(NomeServer_internal, _
                                                                              NomeDataBase_internal, _
                                                                              False, _
                                                                              SIDOrganizzazione_internal, _
                                                                              SIDTipoProblema1_internal, _
                                                                              SIDTipoProblema2_internal, _
                                                                              SIDDocumento_internal, _
                                                                              MessaggioErrore)

                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    ' Level-3 rename with all three levels.
                    Case TipoFinestraDocumenti.TIPO_PROBLEMA3
                        'Modifica del solo nome del documento
                        LogiXSP_internal.SPDocumentoTipoProblema3ModificaNome(NomeServer_internal, _
                                                                              NomeDataBase_internal, _
                                                                              False, _
                                                                              SIDOrganizzazione_internal, _
                                                                              SIDTipoProblema1_internal, _
                                                                              SIDTipoProblema2_internal, _
                                                                              SIDTipoProblema3_internal, _
                                                                              SIDDocumento_internal, _
                                                                              MessaggioErrore)

                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_FORNITORE
                        'Modifica del solo nome del documento
                        LogiXSP_internal.SPDocumentoFornitoreModificaNome(NomeServer_internal, _
                                                                          NomeDataBase_internal, _
                                                                          False, _
                                                                          SIDOrganizzazione_internal, _
                                                                          SIDFornitore_internal, _
                                                                          SIDDocumento_internal, _
                                                                          MessaggioErrore)

                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    ' Organization rename with only organization and document keys.
                    Case TipoFinestraDocumenti.TIPO_ORGANIZZAZIONE
                        'Modifica del solo nome del documento
                        LogiXSP_internal.SPDocumentoOrganizzazioneModificaNome(NomeServer_internal, _
                                                                               NomeDataBase_internal, _
                                                                               False, _
                                                                               SIDOrganizzazione_internal, _
                                                                               SIDDocumento_internal, _
                                                                               MessaggioErrore)

                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_AREA
                        'Modifica del solo nome del documento
                        LogiXSP_internal.SPDocumentoAreaModificaNome(NomeServer_internal, _
                                                                     NomeDataBase_internal, _
                                                                     False, _
                                                                     SIDOrganizzazione_internal, _
                                                                     SIDArea_internal, _
                                                                     SIDDocumento_internal, _
                                                                     MessaggioErrore)

                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_SITO
                        'Modifica del solo nome del documento
                        LogiXSP_internal.SPDocumentoSitoModificaNome(NomeServer_internal, _
                                                                     NomeDataBase_internal, _
                                                                     False, _
                                                                     SIDOrganizzazione_internal, _
                                                                     SIDSito_internal, _
                                                                     SIDDocumento_internal, _
                                                                     MessaggioErrore)

                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_BUILDING
                        'Modifica del solo nome del documento
                        LogiXSP_internal.SPDocumentoBuildingModificaNome(NomeServer_internal, _
                                                                         NomeDataBase_internal, _
                                                                         False, _
                                                                         SIDOrganizzazione_internal, _
                                                                         SIDBuilding_internal, _
                                                                         SIDDocumento_internal, _
                                                                         MessaggioErrore)

                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_PIANO
                        'Modifica del solo nome del documento
                        LogiXSP_internal.SPDocumentoPianoModificaNome(NomeServer_internal, _
                                                                      NomeDataBase_internal, _
                                                                      False, _
                                                                      SIDOrganizzazione_internal, _
                                                                      SIDPiano_internal, _
                                                                      SIDDocumento_internal, _
                                                                      MessaggioErrore)

                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    ' Last location rename; area, site, building and floor follow the same pattern
                    ' above.
                    Case TipoFinestraDocumenti.TIPO_ROOM
                        'Modifica del solo nome del documento
                        LogiXSP_internal.SPDocumentoRoomModificaNome(NomeServer_internal, _
                                                                     NomeDataBase_internal, _
                                                                     False, _
                                                                     SIDOrganizzazione_internal, _
                                                                     SIDRoom_internal, _
                                                                     SIDDocumento_internal, _
                                                                     MessaggioErrore)

                        SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                End Select

                ' Cache kinds leave SwErroreSuLetturaFile False here, so the dialog closes with
                ' True.
                If SwErroreSuLetturaFile = False Then
                    'Prima di terminare imposta il valore di ritorno
                    ValoreRitorno_internal = True

                    'Chiude la finestra
                    Close()
                Else
                    ' The dialog stays open after a failed rename.
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                'Nel caso di file

                If Not Trim(PercorsoDocumento_internal) = "" Then
                    'Una nuova versione di file deve essere importata sul server

                    'Apre lo stream del file
                    StreamDocumento = New FileStream(PercorsoDocumento_internal, FileMode.Open)

                    'Carica il file nello stream binario
                    For LetturaByte = 0 To StreamDocumento.Length - 1
                        ' Copies the newly chosen file into StreamBinario one byte at a time, as
                        ' in the create branch.
                        StreamBinario.WriteByte(StreamDocumento.ReadByte())
                    Next

                    'Chiusura degli stream
                    StreamBinario.Close()
                    ' Closed before the Select; ToArray below still returns the copied bytes.
                    StreamDocumento.Close()

                    ' Replacing the bytes of an existing document: the same CreaOModifica
                    ' procedures as creation, but with the existing SIDDocumento_internal; there
                    ' is no CACHE_XML Case here.
                    Select Case TipoFinestra_internal
                        ' The replacement object keeps the current SIDDocumento_internal rather
                        ' than a new key.
                        Case TipoFinestraDocumenti.CACHE_OGGETTI
                            'Caso della gestione della sola cache oggetti

                            Dim RispostaMsgBox As MsgBoxResult = MsgBoxResult.Yes
                            Dim CorrenteDocumento As OggettoDocumento

                            'Crea l'oggetto che deve essere inserito nella cache
                            CorrenteDocumento = New OggettoDocumento(IsLink_internal, SIDDocumento_internal, _
                                                                     MessaggioErrore, WindowsIdentity.GetCurrent.Name, _
                                                                     Date.Now, StreamBinario)

                            For Each DocumentoCorrente As OggettoDocumento In CacheOggettiDocumento_internal.ListaDocumenti
                                ' Same trimmed, upper-cased name match as in the create branch.
                                If UCase(Trim(DocumentoCorrente.NomeDocumento)).ToString = UCase(Trim(MessaggioErrore)) Then
                                    'Se il documento è già presente

                                    'Chiede se effettuare la sovrascrittura del documento
                                    RispostaMsgBox = MsgBox(My.Resources.Il_documento_è_già_presente & ". " & My.Resources.Vuoi_sovrascriverlo, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)

                                    If RispostaMsgBox = MsgBoxResult.Yes Then
                                        'Se si è deciso di sovrascrivere il documento

                                        'Rimuove il documento dalla cache
                                        CacheOggettiDocumento_internal.RimuoviDocumento(DocumentoCorrente.SIDDocumento)

                                        Exit For
                                    End If
                                End If
                            Next

                            ' Added only when no same-named entry was found or the user agreed to
                            ' replace it.
                            If RispostaMsgBox = MsgBoxResult.Yes Then
                                'Se si è deciso di sovrascrivere il documento

                                'Aggiunge il documento alla cache
                                CacheOggettiDocumento_internal.AggiungiDocumento(CorrenteDocumento)
                            End If

                        ' Re-upload for the hardware-model kind with False after the name and the
                        ' new bytes.
                        Case TipoFinestraDocumenti.TIPO_MODELLO_HARDWARE
                            'Caricamento di un nuovo file su modello hardware
                            LogiXSP_internal.SPDocumentoModelloHardwareCreaOModifica(NomeServer_internal, _
                                                                                     NomeDataBase_internal, _
                                                                                     False, _
                                                                                     SIDOrganizzazione_internal, _
                                                                                     SIDTipoHardware_internal, _
                                                                                     SIDProduttoreHardware_internal, _
                                                                                     SIDModelloHardware_internal, _
                                                                                     SIDDocumento_internal, _
                                                                                     MessaggioErrore, _
                                                                                     False, _
                                                                                     StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_HARDWARE
                            'Caricamento di un nuovo file su hardware
                            LogiXSP_internal.SPDocumentoHardwareCreaOModifica(NomeServer_internal, _
                                                                              NomeDataBase_internal, _
                                                                              False, _
                                                                              SIDOrganizzazione_internal, _
                                                                              SIDHardware_internal, _
                                                                              SIDDocumento_internal, _
                                                                              MessaggioErrore, _
                                                                              False, _
                                                                              StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_CHIAMATA

                            ' The call kind asks for workinfo before re-uploading, as in creation.
                            If FinestraProprietàWorkinfo3_5_0.ShowDialogConDati(TestoWorkinfo, _
                                                                                AggiornareWorkinfo, _
                                                                                False) = True Then
                                'Se non sono stati premuti tasti ESC

                                'Messaggio di avviso
                                Cursor = Cursors.WaitCursor
                                ' Repaints the wait cursor before the upload.
                                Application.DoEvents()

                                'Caricamento di un nuovo file su chiamata
                                LogiXSP_internal.EseguiProcessoAScalare_SPDocumentoChiamataCreaOModifica_ASYNC(NomeServer_internal, _
                                                                                                               NomeDataBase_internal, _
                                                                                                               SIDOrganizzazione_internal, _
                                                                                                               SIDTipoChiamata_internal, _
                                                                                                               AnnoRiferimento_internal, _
                                                                                                               NumeroChiamata_internal, _
                                                                                                               SIDDocumento_internal, _
                                                                                                               MessaggioErrore, _
                                                                                                               False, _
                                                                                                               StreamBinario.ToArray, _
                                                                                                               TestoWorkinfo, _
                                                                                                               AggiornareWorkinfo)

                                'Messaggio di avviso
                                Cursor = Cursors.Default

                                'Individua la presenza di errori
                                SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura
                            End If

                        Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD
                            'Caricamento di un nuovo file su servizio enterprise
                            LogiXSP_internal.SPDocumentoServizioEnterpriseCreaOModifica(NomeServer_internal, _
                                                                                        NomeDataBase_internal, _
                                                                                        False, _
                                                                                        SIDOrganizzazione_internal, _
                                                                                        SIDGruppoDiServizi_internal, _
                                                                                        SIDServizioEnterprise_internal, _
                                                                                        SIDDocumento_internal, _
                                                                                        MessaggioErrore, _
                                                                                        False, _
                                                                                        StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_PUBBLICI
                            'Caricamento di un nuovo file su servizio enterprise documenti pubblici
                            LogiXSP_internal.SPDocumentoPubblicoServizioEnterpriseCreaOModifica(NomeServer_internal, _
                                                                                                NomeDataBase_internal, _
                                                                                                False, _
                                                                                                SIDOrganizzazione_internal, _
                                                                                                SIDGruppoDiServizi_internal, _
                                                                                                SIDServizioEnterprise_internal, _
                                                                                                SIDDocumento_internal, _
                                                                                                MessaggioErrore, _
                                                                                                False, _
                                                                                                StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura
                        Case TipoFinestraDocumenti.TIPO_POSTAZIONE
                            'Caricamento di un nuovo file su postazione
                            LogiXSP_internal.SPDocumentoPostazioneCreaOModifica(NomeServer_internal, _
                                                                                NomeDataBase_internal, _
                                                                                False, _
                                                                                SIDOrganizzazione_internal, _
                                                                                SIDPostazione_internal, _
                                                                                SIDDocumento_internal, _
                                                                                MessaggioErrore, _
                                                                                False, _
                                                                                StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        ' Contract re-upload, supplier key included.
                        Case TipoFinestraDocumenti.TIPO_CONTRATTO
                            'Caricamento di un nuovo file su contratto
                            LogiXSP_internal.SPDocumentoContrattoCreaOModifica(NomeServer_internal, _
                                                                               NomeDataBase_internal, _
                                                                               False, _
                                                                               SIDOrganizzazione_internal, _
                                                                               SIDFornitore_internal, _
                                                                               SIDContratto_internal, _
                                                                               SIDDocumento_internal, _
                                                                               MessaggioErrore, _
                                                                               False, _
                                                                               StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_PROBLEMA1
                            'Caricamento di un nuovo file su tipo problema 1
                            LogiXSP_internal.SPDocumentoTipoProblema1CreaOModifica(NomeServer_internal, _
                                                                                   NomeDataBase_internal, _
                                                                                   False, _
                                                                                   SIDOrganizzazione_internal, _
                                                                                   SIDTipoProblema1_internal, _
                                                                                   SIDDocumento_internal, _
                                                                                   MessaggioErrore, _
                                                                                   False, _
                                                                                   StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_PROBLEMA2
                            'Caricamento di un nuovo file su tipo problema 2
                            LogiXSP_internal.SPDocumentoTipoProblema2CreaOModifica(NomeServer_internal, _
                                                                                   NomeDataBase_internal, _
                                                                                   False, _
                                                                                   SIDOrganizzazione_internal, _
                                                                                   SIDTipoProblema1_internal, _
                                                                                   SIDTipoProblema2_internal, _
                                                                                   SIDDocumento_internal, _
                                                                                   MessaggioErrore, _
                                                                                   False, _
                                                                                   StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        ' Level-3 re-upload with all three levels.
                        Case TipoFinestraDocumenti.TIPO_PROBLEMA3
                            'Caricamento di un nuovo file su tipo problema 3
                            LogiXSP_internal.SPDocumentoTipoProblema3CreaOModifica(NomeServer_internal, _
                                                                                   NomeDataBase_internal, _
                                                                                   False, _
                                                                                   SIDOrganizzazione_internal, _
                                                                                   SIDTipoProblema1_internal, _
                                                                                   SIDTipoProblema2_internal, _
                                                                                   SIDTipoProblema3_internal, _
                                                                                   SIDDocumento_internal, _
                                                                                   MessaggioErrore, _
                                                                                   False, _
                                                                                   StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_FORNITORE
                            'Caricamento di un nuovo file su fornitore
                            LogiXSP_internal.SPDocumentoFornitoreCreaOModifica(NomeServer_internal, _
                                                                               NomeDataBase_internal, _
                                                                               False, _
                                                                               SIDOrganizzazione_internal, _
                                                                               SIDFornitore_internal, _
                                                                               SIDDocumento_internal, _
                                                                               MessaggioErrore, _
                                                                               False, _
                                                                               StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_ORGANIZZAZIONE
                            'Caricamento di un nuovo file su organizzazione
                            LogiXSP_internal.SPDocumentoOrganizzazioneCreaOModifica(NomeServer_internal, _
                                                                                    NomeDataBase_internal, _
                                                                                    False, _
                                                                                    SIDOrganizzazione_internal, _
                                                                                    SIDDocumento_internal, _
                                                                                    MessaggioErrore, _
                                                                                    False, _
                                                                                    StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_AREA
                            'Caricamento di un nuovo file su area
                            LogiXSP_internal.SPDocumentoAreaCreaOModifica(NomeServer_internal, _
                                                                          NomeDataBase_internal, _
                                                                          False, _
                                                                          SIDOrganizzazione_internal, _
                                                                          SIDArea_internal, _
                                                                          SIDDocumento_internal, _
                                                                          MessaggioErrore, _
                                                                          False, _
                                                                          StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_SITO
                            'Caricamento di un nuovo file su sito
                            LogiXSP_internal.SPDocumentoSitoCreaOModifica(NomeServer_internal, _
                                                                          NomeDataBase_internal, _
                                                                          False, _
                                                                          SIDOrganizzazione_internal, _
                                                                          SIDSito_internal, _
                                                                          SIDDocumento_internal, _
                                                                          MessaggioErrore, _
                                                                          False, _
                                                                          StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_BUILDING
                            'Caricamento di un nuovo file su building
                            LogiXSP_internal.SPDocumentoBuildingCreaOModifica(NomeServer_internal, _
                                                                              NomeDataBase_internal, _
                                                                              False, _
                                                                              SIDOrganizzazione_internal, _
                                                                              SIDBuilding_internal, _
                                                                              SIDDocumento_internal, _
                                                                              MessaggioErrore, _
                                                                              False, _
                                                                              StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_PIANO
                            'Caricamento di un nuovo file su piano
                            LogiXSP_internal.SPDocumentoPianoCreaOModifica(NomeServer_internal, _
                                                                           NomeDataBase_internal, _
                                                                           False, _
                                                                           SIDOrganizzazione_internal, _
                                                                           SIDPiano_internal, _
                                                                           SIDDocumento_internal, _
                                                                           MessaggioErrore, _
                                                                           False, _
                                                                           StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        ' Last location re-upload.
                        Case TipoFinestraDocumenti.TIPO_ROOM
                            'Caricamento di un nuovo file su stanza
                            LogiXSP_internal.SPDocumentoRoomCreaOModifica(NomeServer_internal, _
                                                                          NomeDataBase_internal, _
                                                                          False, _
                                                                          SIDOrganizzazione_internal, _
                                                                          SIDRoom_internal, _
                                                                          SIDDocumento_internal, _
                                                                          MessaggioErrore, _
                                                                          False, _
                                                                          StreamBinario.ToArray)

                            'Individua la presenza di errori
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    End Select

                    ' Close with True only when the procedure reported no error.
                    If SwErroreSuLetturaFile = False Then
                        'Prima di terminare imposta il valore di ritorno
                        ValoreRitorno_internal = True

                        'Chiude la finestra
                        Close()
                    Else
                        ' The error is shown and the dialog stays open for another try.
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Else
                    ' Existing file with no new file chosen: only the name changes, through the
                    ' same rename procedures as links; cache kinds have no Case here.
                    Select Case TipoFinestra_internal
                        Case TipoFinestraDocumenti.TIPO_MODELLO_HARDWARE
                            'Modifica del solo nome del documento
                            LogiXSP_internal.SPDocumentoModelloHardwareModificaNome(NomeServer_internal, _
                                                                                    NomeDataBase_internal, _
                                                                                    False, _
                                                                                    SIDOrganizzazione_internal, _
                                                                                    SIDTipoHardware_internal, _
                                                                                    SIDProduttoreHardware_internal, _
                                                                                    SIDModelloHardware_internal, _
                                                                                    SIDDocumento_internal, _
                                                                                    MessaggioErrore)

                            ' Set by every Case in this Select so the check below sees the last
                            ' procedure's result.
                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_HARDWARE
                            'Modifica del solo nome del documento
                            LogiXSP_internal.SPDocumentoHardwareModificaNome(NomeServer_internal, _
                                                                             NomeDataBase_internal, _
                                                                             False, _
                                                                             SIDOrganizzazione_internal, _
                                                                             SIDHardware_internal, _
                                                                             SIDDocumento_internal, _
                                                                             MessaggioErrore)

                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        ' The call rename needs year and number besides organization, call type
                        ' and document.
                        Case TipoFinestraDocumenti.TIPO_CHIAMATA
                            'Modifica del solo nome del documento
                            LogiXSP_internal.SPDocumentoChiamataModificaNome(NomeServer_internal, _
                                                                             NomeDataBase_internal, _
                                                                             False, _
                                                                             SIDOrganizzazione_internal, _
                                                                             SIDTipoChiamata_internal, _
                                                                             AnnoRiferimento_internal, _
                                                                             NumeroChiamata_internal, _
                                                                             SIDDocumento_internal, _
                                                                             MessaggioErrore)

                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD
                            'Modifica del solo nome del documento
                            LogiXSP_internal.SPDocumentoServizioEnterpriseModificaNome(NomeServer_internal, _
                                                                                       NomeDataBase_internal, _
                                                                                       False, _
                                                                                       SIDOrganizzazione_internal, _
                                                                                       SIDGruppoDiServizi_internal, _
                                                                                       SIDServizioEnterprise_internal, _
                                                                                       SIDDocumento_internal, _
                                                                                       MessaggioErrore)

                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_PUBBLICI
                            'Modifica del solo nome del documento
                            LogiXSP_internal.SPDocumentoPubblicoServizioEnterpriseModificaNome(NomeServer_internal, _
                                                                                               NomeDataBase_internal, _
                                                                                               False, _
                                                                                               SIDOrganizzazione_internal, _
                                                                                               SIDGruppoDiServizi_internal, _
                                                                                               SIDServizioEnterprise_internal, _
                                                                                               SIDDocumento_internal, _
                                                                                               MessaggioErrore)

                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_POSTAZIONE
                            'Modifica del solo nome del documento
                            LogiXSP_internal.SPDocumentoPostazioneModificaNome(NomeServer_internal, _
                                                                               NomeDataBase_internal, _
                                                                               False, _
                                                                               SIDOrganizzazione_internal, _
                                                                               SIDPostazione_internal, _
                                                                               SIDDocumento_internal, _
                                                                               MessaggioErrore)

                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        ' Contract rename; the supplier key is passed whatever its value.
                        Case TipoFinestraDocumenti.TIPO_CONTRATTO
                            'Modifica del solo nome del documento
                            LogiXSP_internal.SPDocumentoContrattoModificaNome(NomeServer_internal, _
                                                                              NomeDataBase_internal, _
                                                                              False, _
                                                                              SIDOrganizzazione_internal, _
                                                                              SIDFornitore_internal, _
                                                                              SIDContratto_internal, _
                                                                              SIDDocumento_internal, _
                                                                              MessaggioErrore)

                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_PROBLEMA1
                            'Modifica del solo nome del documento
                            LogiXSP_internal.SPDocumentoTipoProblema1ModificaNome(NomeServer_internal, _
                                                                                  NomeDataBase_internal, _
                                                                                  False, _
                                                                                  SIDOrganizzazione_internal, _
                                                                                  SIDTipoProblema1_internal, _
                                                                                  SIDDocumento_internal, _
                                                                                  MessaggioErrore)

                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_PROBLEMA2
                            'Modifica del solo nome del documento
                            LogiXSP_internal.SPDocumentoTipoProblema2ModificaNome(NomeServer_internal, _
                                                                                  NomeDataBase_internal, _
                                                                                  False, _
                                                                                  SIDOrganizzazione_internal, _
                                                                                  SIDTipoProblema1_internal, _
                                                                                  SIDTipoProblema2_internal, _
                                                                                  SIDDocumento_internal, _
                                                                                  MessaggioErrore)

                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        ' Level-3 rename with the full chain of levels.
                        Case TipoFinestraDocumenti.TIPO_PROBLEMA3
                            'Modifica del solo nome del documento
                            LogiXSP_internal.SPDocumentoTipoProblema3ModificaNome(NomeServer_internal, _
                                                                                  NomeDataBase_internal, _
                                                                                  False, _
                                                                                  SIDOrganizzazione_internal, _
                                                                                  SIDTipoProblema1_internal, _
                                                                                  SIDTipoProblema2_internal, _
                                                                                  SIDTipoProblema3_internal, _
                                                                                  SIDDocumento_internal, _
                                                                                  MessaggioErrore)

                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_FORNITORE
                            'Modifica del solo nome del documento
                            LogiXSP_internal.SPDocumentoFornitoreModificaNome(NomeServer_internal, _
                                                                              NomeDataBase_internal, _
                                                                              False, _
                                                                              SIDOrganizzazione_internal, _
                                                                              SIDFornitore_internal, _
                                                                              SIDDocumento_internal, _
                                                                              MessaggioErrore)

                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        ' Organization rename, the shortest key list.
                        Case TipoFinestraDocumenti.TIPO_ORGANIZZAZIONE
                            'Modifica del solo nome del documento
                            LogiXSP_internal.SPDocumentoOrganizzazioneModificaNome(NomeServer_internal, _
                                                                                   NomeDataBase_internal, _
                                                                                   False, _
                                                                                   SIDOrganizzazione_internal, _
                                                                                   SIDDocumento_internal, _
                                                                                   MessaggioErrore)

                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_AREA
                            'Modifica del solo nome del documento
                            LogiXSP_internal.SPDocumentoAreaModificaNome(NomeServer_internal, _
                                                                         NomeDataBase_internal, _
                                                                         False, _
                                                                         SIDOrganizzazione_internal, _
                                                                         SIDArea_internal, _
                                                                         SIDDocumento_internal, _
                                                                         MessaggioErrore)

                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_SITO
                            'Modifica del solo nome del documento
                            LogiXSP_internal.SPDocumentoSitoModificaNome(NomeServer_internal, _
                                                                         NomeDataBase_internal, _
                                                                         False, _
                                                                         SIDOrganizzazione_internal, _
                                                                         SIDSito_internal, _
                                                                         SIDDocumento_internal, _
                                                                         MessaggioErrore)

                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_BUILDING
                            'Modifica del solo nome del documento
                            LogiXSP_internal.SPDocumentoBuildingModificaNome(NomeServer_internal, _
                                                                             NomeDataBase_internal, _
                                                                             False, _
                                                                             SIDOrganizzazione_internal, _
                                                                             SIDBuilding_internal, _
                                                                             SIDDocumento_internal, _
                                                                             MessaggioErrore)

                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_PIANO
                            'Modifica del solo nome del documento
                            LogiXSP_internal.SPDocumentoPianoModificaNome(NomeServer_internal, _
                                                                          NomeDataBase_internal, _
                                                                          False, _
                                                                          SIDOrganizzazione_internal, _
                                                                          SIDPiano_internal, _
                                                                          SIDDocumento_internal, _
                                                                          MessaggioErrore)

                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_ROOM
                            'Modifica del solo nome del documento
                            LogiXSP_internal.SPDocumentoRoomModificaNome(NomeServer_internal, _
                                                                         NomeDataBase_internal, _
                                                                         False, _
                                                                         SIDOrganizzazione_internal, _
                                                                         SIDRoom_internal, _
                                                                         SIDDocumento_internal, _
                                                                         MessaggioErrore)

                            SwErroreSuLetturaFile = LogiXSP_internal.ErroreProcedura

                    End Select

                    ' For a cache kind no call ran, so this stays False and the dialog closes with
                    ' True.
                    If SwErroreSuLetturaFile = False Then
                        'Prima di terminare imposta il valore di ritorno
                        ValoreRitorno_internal = True

                        'Chiude la finestra
                        Close()
                    Else
                        ' The dialog stays open after a failed rename.
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If
            End If
        End If

        'Riabilita i pulsanti
        ButtonOK.Enabled = True
        ' Also runs after a successful Close and after a failure, so the buttons are usable again
        ' if the dialog is still shown.
        ButtonAnnulla.Enabled = True

    End Sub

    ''' <summary>
    ''' Looks up a document by name in the Documenti table, matching the upper-cased column against
    ''' the upper-cased argument, and returns the first SIDDocumento found. When no row matches or a
    ''' step fails it returns the initial Guid below; failures also show the exception message.
    ''' </summary>
    Public Function DocumentoEsistente(ByVal NomeDocumento As String) As Guid
        'Restituisce in output il SIDDocumento del documento, qualora questo sia già presente in tabella

        Dim SqlConnessione As SqlConnection
        Dim SqlComando As SqlCommand
        Dim SqlLettore As SqlDataReader = Nothing
        Dim ErroreRilevato As Boolean
        Dim StringaSQL As String = ""
        Dim MessaggioErrore As String = ""
        ' Returned unchanged when no row matches or any step fails.
        Dim SIDDocumento As Guid = New Guid("00000000-0000-0000-0000-000000000000")

        'Connessione al database
        SqlConnessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, _
                                                                               NomeDataBase_internal))

        'Provo ad aprire la connessione
        Try
            SqlConnessione.Open()
        Catch Ex As Exception
            ErroreRilevato = True
            MessaggioErrore = Ex.Message
        End Try

        'Se non ci sono stati errori
        If ErroreRilevato = False Then

            'Crea la stringa di Query
            StringaSQL = "Select SIDDocumento"
            StringaSQL += " from Documenti"
            ' The name is bound as a parameter; the column side is upper-cased so case does not
            ' affect the match.
            StringaSQL += " where upper(NomeDocumento) = @NomeDocumento"

            'Popolamento delle caselle di testo del form
            SqlComando = New SqlCommand(StringaSQL, SqlConnessione)
            ' UCase makes the bound value upper case, so "Report.pdf" is sent as "REPORT.PDF";
            ' If(..., "") replaces a Nothing result with an empty string.
            SqlComando.Parameters.AddWithValue("@NomeDocumento", If(UCase(NomeDocumento), ""))

            'Esegue il comando e immette il risultato nel datareader
            Try
                SqlLettore = SqlComando.ExecuteReader
            Catch Ex As Exception
                ErroreRilevato = True
                MessaggioErrore = Ex.Message
            End Try

            'Legge il risultato
            If Not ErroreRilevato Then
                With SqlLettore
                    ' Only the first matching row is used; later duplicates are ignored.
                    If .HasRows = True Then
                        .Read()
                        SIDDocumento = .GetGuid(0)
                    End If
                    .Close()
                End With
            Else
                ' Unlike CaricaDocumentoDaDatabase, this method shows query failures to the user.
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            'Chiude il database
            SqlConnessione.Close()
        Else
            ' Connection failure message; the initial Guid is still returned.
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return SIDDocumento
    End Function

    ''' <summary>
    ''' Opens the help file at the documents topic; Help35 supplies both the file name and the
    ''' topic.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim Letturahelpfile As New Help35
        Dim Launcher As New LanleRix.ModuliComuni.ModuliComuni(30)
        ' Passes HelpNavigator.Topic with TPDocumenti as the topic.
        Launcher.ShowHelp(Me, Letturahelpfile.HelpFile, HelpNavigator.Topic, Letturahelpfile.TPDocumenti)
    End Sub

    ''' <summary>
    ''' After a file is chosen the document becomes a file: IsLink_internal turns False, the full
    ''' path is kept for ButtonOK_Click and ButtonApriFile_Click, and the box shows only the file
    ''' name and is locked.
    ''' </summary>
    Private Sub ButtonSfoglia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfoglia.Click
        'Permette all'utente di sfogliare i documenti
        Dim OFD As New System.Windows.Forms.OpenFileDialog

        ' One filter entry made of a localized label followed by " (*.*)|*.*".
        OFD.Filter = My.Resources.Tutti_i_file & " (*.*)|*.*"
        OFD.FilterIndex = 1
        ' RestoreDirectory True puts the process's current directory back after the dialog closes.
        OFD.RestoreDirectory = True
        ' CheckFileExists makes the dialog refuse a name that does not exist, so OK always yields
        ' an existing file.
        OFD.CheckFileExists = True

        ' Cancel leaves the path, the link flag and the box untouched.
        If OFD.ShowDialog() = DialogResult.OK Then

            'Imposta il tipo del documento e il suo percorso in modo da importarlo in set
            IsLink_internal = False
            ' From now on OK reads this file and ButtonApriFile_Click opens it from disk.
            PercorsoDocumento_internal = OFD.FileName

            'Assegna i valori alle caselle
            TextBoxNomeDocumento.Text = NomeFile(PercorsoDocumento_internal)

            'Disabilita il campo di testo
            TextBoxNomeDocumento.ReadOnly = True
        End If
    End Sub

    ''' <summary>
    ''' Scans backwards for the last backslash and keeps what follows it. For "C:\Dati\rep.pdf", of
    ''' length 15, the scan stops at position 8 and Right keeps 15 - 8 = 7 characters, giving
    ''' "rep.pdf".
    ''' </summary>
    Public Function NomeFile(ByVal Percorso As String) As String
        Dim Posizione As Integer
        Posizione = Len(Percorso)

        Do While Posizione > 0 And Mid(Percorso, Posizione, 1) <> "\"
            Posizione = Posizione - 1
        Loop

        ' Keeps the Len(Percorso) - Posizione characters after the backslash found.
        Return Strings.Right(Percorso, Len(Percorso) - Posizione)
    End Function

    ''' <summary>
    ''' Strips folders and drive using backslash, slash or colon as separators: "folder/report.pdf"
    ''' gives "report.pdf" and "C:report.pdf" gives "report.pdf".
    ''' </summary>
    Private Function NomeFileLocale(ByVal NomeDocumento As String) As String
        'Restituisce la sola parte finale del nome, senza cartelle o unità
        Dim Posizione As Integer = NomeDocumento.LastIndexOfAny(New Char() {"\"c, "/"c, ":"c})
        ' LastIndexOfAny returns -1 when there is no separator, so Substring(0) keeps the whole
        ' name.
        Return NomeDocumento.Substring(Posizione + 1)
    End Function

    ''' <summary>
    ''' Save-as: the two cache kinds read the bytes from their cache, every other kind from the
    ''' database through the read query and its call-only fallbacks.
    ''' </summary>
    Private Sub ButtonSalvaFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalvaFile.Click
        'Leggi documento salvando
        Select Case TipoFinestra_internal
            Case TipoFinestraDocumenti.CACHE_XML
                VisualizzaOSalvaDocumentoPrelevatoDaCacheXML(True)

            Case TipoFinestraDocumenti.CACHE_OGGETTI
                VisualizzaOSalvaDocumentoPrelevatoDaCacheOggetti(True)

            ' Database kinds pass True for save-as and the three LetturaDocumento queries built
            ' now.
            Case Else
                VisualizzaOSalvaDocumentoPrelevatoDaDatabase(True, _
                                                             ComponiStringaQueryLetturaDocumento, _
                                                             ComponiStringaQueryFallback1LetturaDocumento, _
                                                             ComponiStringaQueryFallback2LetturaDocumento)
        End Select
    End Sub

    ''' <summary>
    ''' A file chosen with Sfoglia is opened straight from disk; otherwise the stored bytes are
    ''' written to a temporary copy and opened, from the cache or the database.
    ''' </summary>
    Private Sub ButtonApriFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApriFile.Click
        ' A non-blank path means a file was picked in this dialog run, and it takes precedence
        ' over the stored document.
        If Not Trim(PercorsoDocumento_internal) = "" Then
            'Nel caso in cui il documento provenga da disco e sia stato copiato in cache, lo visualizza

            Process.Start(PercorsoDocumento_internal)
        Else
            'Legge il documento senza salvarlo

            Select Case TipoFinestra_internal
                Case TipoFinestraDocumenti.CACHE_XML
                    VisualizzaOSalvaDocumentoPrelevatoDaCacheXML(False)

                Case TipoFinestraDocumenti.CACHE_OGGETTI
                    VisualizzaOSalvaDocumentoPrelevatoDaCacheOggetti(False)

                ' Database kinds pass False for save-as, so the copy goes to the internet cache
                ' folder and is opened.
                Case Else
                    VisualizzaOSalvaDocumentoPrelevatoDaDatabase(False, _
                                                                 ComponiStringaQueryLetturaDocumento, _
                                                                 ComponiStringaQueryFallback1LetturaDocumento, _
                                                                 ComponiStringaQueryFallback2LetturaDocumento)
            End Select
        End If

    End Sub

    ''' <summary>
    ''' The box text is handed to the shell as it is; the Trim only guards against an empty box.
    ''' </summary>
    Private Sub ButtonApriLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApriLink.Click
        If Not Trim(TextBoxNomeDocumento.Text) = "" Then
            'Nel caso in cui il documento provenga da web o disco

            Try
                ' Any shell failure, such as an unknown target, is shown as a message.
                Process.Start(TextBoxNomeDocumento.Text)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Opens the connection, runs the read query with the same throw-then-fallback chain as
    ''' CaricaDocumentoDaDatabase, and takes name and bytes from the first row. Opening writes the
    ''' bytes to the internet cache folder under the local file name and starts it; save-as asks for
    ''' a path starting from the Personal folder, writes there and confirms. Failures show their
    ''' messages.
    ''' </summary>
    Public Sub VisualizzaOSalvaDocumentoPrelevatoDaDatabase(ByVal SwSaveAs As Boolean, _
                                                            ByVal StringaSQL As String, _
                                                            ByVal StringaSQLFallback1 As String, _
                                                            ByVal StringaSQLFallback2 As String)

        Dim SqlConnessione As SqlConnection
        Dim SqlComando As SqlCommand
        Dim SqlLettore As SqlDataReader = Nothing
        Dim ErroreRilevato As Boolean
        Dim MessaggioErrore As String = ""
        ' Created for the output file only after the target path is known.
        Dim StreamDocumento As FileStream
        Dim ByteImage() As Byte
        Dim NomeDocumento As String = ""
        Dim NomeCompletoDocumento As String = ""
        Dim Risultato As DialogResult
        ' Used only when SwSaveAs is True.
        Dim DialogoSalva As New SaveFileDialog

        'Connessione al database
        SqlConnessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, _
                                                                               NomeDataBase_internal))

        'Provo ad aprire la connessione
        Try
            SqlConnessione.Open()
        Catch Ex As Exception
            ' The connection message is shown at the end of the method.
            ErroreRilevato = True
            MessaggioErrore = Ex.Message
        End Try

        'Se non ci sono stati errori
        If ErroreRilevato = False Then

            'Popolamento delle caselle di testo del form
            SqlComando = New SqlCommand(StringaSQL, SqlConnessione)

            'Esegue il comando e immette il risultato nel datareader
            Try
                ' First attempt; on an exception the fallbacks below take over.
                SqlLettore = SqlComando.ExecuteReader
            Catch Ex As Exception
                ErroreRilevato = True
                MessaggioErrore = Ex.Message
            End Try

            ' MessaggioErrore keeps the text of the last exception, which is shown below if every
            ' attempt fails.
            If ErroreRilevato = True Then
                If StringaSQLFallback1.Trim <> "" Then

                    'Carica la query di fallback
                    ErroreRilevato = False
                    SqlComando = New SqlCommand(StringaSQLFallback1, SqlConnessione)
                    Try
                        ' The first fallback runs on the same connection.
                        SqlLettore = SqlComando.ExecuteReader
                    Catch Ex As Exception
                        ErroreRilevato = True
                        MessaggioErrore = Ex.Message
                    End Try

                    If ErroreRilevato = True Then
                        If StringaSQLFallback2.Trim <> "" Then

                            'Carica la query di fallback
                            ErroreRilevato = False
                            SqlComando = New SqlCommand(StringaSQLFallback2, SqlConnessione)
                            Try
                                ' The last attempt; if it throws, its message is the one shown.
                                SqlLettore = SqlComando.ExecuteReader
                            Catch Ex As Exception
                                ErroreRilevato = True
                                MessaggioErrore = Ex.Message
                            End Try

                        End If
                    End If

                End If
            End If

            'Legge il risultato
            If Not ErroreRilevato Then

                With SqlLettore
                    ' No row means the document is missing from the database, which gets its own
                    ' message.
                    If .HasRows = True Then
                        .Read()

                        'Acquisizione del nome del file
                        NomeDocumento = Trim(.GetString(0))

                        'Reperimento del contenuto del messaggio del database
                        Try
                            ' GetValue returns the column as Object; CType to Byte() throws for
                            ' NULL or a non-binary value, and the Catch records it.
                            ByteImage = CType(.GetValue(1), Byte())
                        Catch Ex As Exception
                            ErroreRilevato = True
                            MessaggioErrore = Ex.Message
                        End Try

                        'Nel caso in cui non ci siano stati errori salva il file in memoria di massa
                        If Not ErroreRilevato = True Then

                            'Creazione del percorso
                            If Not SwSaveAs Then
                                'Nel caso in cui il file debba essere aperto

                                'Composizione della stringa di nome documento
                                NomeCompletoDocumento = System.Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) & "\" & NomeFileLocale(NomeDocumento)

                                'Nessuna finestra di salvataggio
                                Risultato = DialogResult.OK
                            Else
                                'Salvataggio del file

                                'Composizione della stringa di nome documento
                                NomeCompletoDocumento = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)

                                'Visualizza la finestra di salvataggio
                                DialogoSalva.RestoreDirectory = False
                                ' The suggested name is the stored one, folders included if it has
                                ' any.
                                DialogoSalva.FileName = NomeDocumento
                                ' Starts in the Personal folder, held in NomeCompletoDocumento
                                ' until the dialog returns.
                                DialogoSalva.InitialDirectory = NomeCompletoDocumento
                                ' The extension comes from RecuperaEstensione and also builds the
                                ' filter.
                                DialogoSalva.DefaultExt = RecuperaEstensione(NomeDocumento)
                                ' With a DefaultExt of pdf the filter reads "*.pdf|*.pdf", one
                                ' entry whose label and pattern are the same.
                                DialogoSalva.Filter = "*." & DialogoSalva.DefaultExt & "|*." & DialogoSalva.DefaultExt
                                Risultato = DialogoSalva.ShowDialog

                                ' Read even after Cancel, but used only when Risultato is OK.
                                NomeCompletoDocumento = DialogoSalva.FileName
                            End If

                            ' In open mode Risultato was forced to OK, so the file is always
                            ' written.
                            If Risultato = DialogResult.OK Then

                                Try
                                    ' FileMode.Create overwrites an existing file, so opening the
                                    ' same document twice reuses one cache copy.
                                    StreamDocumento = New FileStream(NomeCompletoDocumento, FileMode.Create)
                                Catch Ex As Exception
                                    ErroreRilevato = True
                                    MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End Try

                                ' Only a successfully created file is written.
                                If Not ErroreRilevato Then
                                    'Creazione del documento in memoria di massa
                                    StreamDocumento.Write(ByteImage, 0, ByteImage.Length)

                                    ' Closed before Process.Start so the opened program can read
                                    ' the complete file.
                                    StreamDocumento.Close()

                                    If Not SwSaveAs Then
                                        Try
                                            ' Starts the written copy with the program associated
                                            ' with its extension.
                                            System.Diagnostics.Process.Start(NomeCompletoDocumento)
                                        Catch Ex As Exception
                                            MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                        End Try
                                    Else
                                        ' Save-as ends with a confirmation instead of opening the
                                        ' file.
                                        MsgBox(My.Resources.Il_file_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' The row was not found, though the query itself succeeded.
                        MsgBox(My.Resources.Il_database_non_contiene_il_documento_specificato, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    ' Closed on both the found and not-found paths.
                    .Close()
                End With
            Else
                ' Shows the last query failure.
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            'Chiude la connessione ai database
            SqlConnessione.Close()
        Else
            ' Shows the connection failure.
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Same open or save-as choice as the database version, but the bytes come from the XML element
    ''' whose SIDDocumento attribute matches SIDDocumento_internal, decoded from hex by
    ''' StringToBinary. The name comes from the box. No match writes nothing and shows nothing.
    ''' </summary>
    Public Sub VisualizzaOSalvaDocumentoPrelevatoDaCacheXML(ByVal SwSaveAs As Boolean)
        Dim NomeCompletoDocumento As String = ""
        Dim DialogoSalva As New SaveFileDialog
        Dim RispostaMsgBox As DialogResult
        ' The box holds the name passed to ShowDialogConDatiCacheXML or chosen with Sfoglia.
        Dim NomeDocumento As String = TextBoxNomeDocumento.Text

        ' In open mode no dialog is shown, and the file goes to the internet cache folder.
        If Not SwSaveAs Then
            'Nel caso in cui il file debba essere aperto

            'Composizione della stringa di nome documento
            NomeCompletoDocumento = System.Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) & "\" & NomeFileLocale(NomeDocumento)

            'Nessuna finestra di salvataggio
            RispostaMsgBox = DialogResult.OK
        Else
            'Salvataggio del file

            'Composizione della stringa di nome documento
            NomeCompletoDocumento = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)

            'Visualizza la finestra di salvataggio
            DialogoSalva.RestoreDirectory = False
            DialogoSalva.FileName = NomeDocumento
            DialogoSalva.InitialDirectory = NomeCompletoDocumento
            DialogoSalva.DefaultExt = RecuperaEstensione(NomeDocumento)
            DialogoSalva.Filter = "*." & DialogoSalva.DefaultExt & "|*." & DialogoSalva.DefaultExt
            ' The dialog result decides whether any file is written.
            RispostaMsgBox = DialogoSalva.ShowDialog

            NomeCompletoDocumento = DialogoSalva.FileName
        End If

        ' Cancel in save-as mode skips the search entirely.
        If RispostaMsgBox = DialogResult.OK Then
            For Each XElementoCorrente As XElement In CacheDocumentiXML_internal.Elements
                ' Compares text forms; XAttribute writes a Guid in the same lowercase hyphenated
                ' form Guid.ToString returns, so elements created in ButtonOK_Click match.
                If XElementoCorrente.Attribute("SIDDocumento").Value.ToString = SIDDocumento_internal.ToString Then

                    'Reperimento del contenuto del documento dalla cache
                    Dim ByteImage() As Byte = StringToBinary(XElementoCorrente.Value.ToString)

                    ' Every matching element is written to the same path, so a second match would
                    ' replace the first file.
                    Dim StreamDocumento As FileStream = New FileStream(NomeCompletoDocumento, FileMode.Create)
                    StreamDocumento.Write(ByteImage, 0, ByteImage.Length)

                    ' Closed before the file is started or reported saved.
                    StreamDocumento.Close()

                    If Not SwSaveAs Then
                        Try
                            ' Opens the copy with its associated program.
                            System.Diagnostics.Process.Start(NomeCompletoDocumento)
                        Catch Ex As Exception
                            MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try
                    Else
                        ' Save-as confirmation.
                        MsgBox(My.Resources.Il_file_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same open or save-as flow for the object cache: the entry whose SIDDocumento equals
    ''' SIDDocumento_internal is written to disk, taking Lunghezza bytes from its stream.
    ''' </summary>
    Public Sub VisualizzaOSalvaDocumentoPrelevatoDaCacheOggetti(ByVal SwSaveAs As Boolean)
        Dim NomeCompletoDocumento As String = ""
        Dim DialogoSalva As New SaveFileDialog
        Dim RispostaMsgBox As DialogResult
        ' The name used for the cache file or the save dialog is the one in the box.
        Dim NomeDocumento As String = TextBoxNomeDocumento.Text

        If Not SwSaveAs Then
            'Nel caso in cui il file debba essere aperto

            'Composizione della stringa di nome documento
            NomeCompletoDocumento = System.Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) & "\" & NomeFileLocale(NomeDocumento)

            'Nessuna finestra di salvataggio
            RispostaMsgBox = DialogResult.OK
        Else
            'Salvataggio del file

            'Composizione della stringa di nome documento
            NomeCompletoDocumento = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)

            'Visualizza la finestra di salvataggio
            DialogoSalva.RestoreDirectory = False
            DialogoSalva.FileName = NomeDocumento
            DialogoSalva.InitialDirectory = NomeCompletoDocumento
            DialogoSalva.DefaultExt = RecuperaEstensione(NomeDocumento)
            DialogoSalva.Filter = "*." & DialogoSalva.DefaultExt & "|*." & DialogoSalva.DefaultExt
            RispostaMsgBox = DialogoSalva.ShowDialog

            NomeCompletoDocumento = DialogoSalva.FileName
        End If

        ' Cancel in save-as mode writes nothing.
        If RispostaMsgBox = DialogResult.OK Then

            'Legge il risultato
            For Each DocumentoCorrente As OggettoDocumento In CacheOggettiDocumento_internal.ListaDocumenti
                ' Key comparison, the same test CaricaDocumentoDaCacheOggetti uses.
                If DocumentoCorrente.SIDDocumento = SIDDocumento_internal Then

                    'Scrive il contenuto del documento su disco
                    Dim StreamDocumento As FileStream = New FileStream(NomeCompletoDocumento, FileMode.Create)
                    ' Writes Lunghezza bytes from the start of the stream's ToArray copy.
                    StreamDocumento.Write(DocumentoCorrente.OggettoDocumento.ToArray, 0, DocumentoCorrente.Lunghezza)

                    ' Closed before the file is started.
                    StreamDocumento.Close()

                    If Not SwSaveAs Then
                        Try
                            ' Opens the copy with its associated program.
                            System.Diagnostics.Process.Start(NomeCompletoDocumento)
                        Catch Ex As Exception
                            MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try
                    Else
                        MsgBox(My.Resources.Il_file_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Looks up the icon stored for a file extension in EstensioniFile and shows it in
    ''' PictureBoxIconaEstensione. Every failure is silent and leaves the previous image.
    ''' </summary>
    Public Sub CaricaImmagineEstensione(ByVal Server As String, ByVal DataBase As String, ByVal EstensioneFile As String)
        Dim SqlConnessione As SqlConnection
        Dim SqlComando As SqlCommand
        Dim SqlLettore As SqlDataReader = Nothing
        Dim ErroreRilevato As Boolean
        Dim StringaSQL As String = ""
        Dim ByteImage() As Byte
        ' Left open after the image is made, as an image read by Image.FromStream needs its stream
        ' for its lifetime.
        Dim StreamDocumento As New MemoryStream

        'Connessione al database
        SqlConnessione = New SqlConnection(LogiXSP_internal.StringaConnessione(Server, DataBase))

        'Provo ad aprire la connessione
        Try
            SqlConnessione.Open()
        Catch Ex As Exception
            ' A failed connection skips the lookup; the picture keeps its previous image.
            ErroreRilevato = True
            Dim MessaggioErrore As String = Ex.Message
        End Try

        'Se non ci sono stati errori
        If ErroreRilevato = False Then

            'Crea la stringa di Query
            StringaSQL = "Select Icona"
            StringaSQL += " from EstensioniFile"
            ' Column side upper-cased; the argument is bound as given.
            StringaSQL += " where upper(EstensioneFile) = @EstensioneFile"

            'Popolamento delle caselle di testo del form
            SqlComando = New SqlCommand(StringaSQL, SqlConnessione)
            ' If(EstensioneFile, "") turns a Nothing argument into an empty string before binding.
            SqlComando.Parameters.AddWithValue("@EstensioneFile", If(EstensioneFile, ""))

            'Esegue il comando e immette il risultato nel datareader
            Try
                SqlLettore = SqlComando.ExecuteReader
            Catch Ex As Exception
                Dim MessaggioErrore As String = Ex.Message
                ' A failed query also just skips the icon.
                ErroreRilevato = True
            End Try

            'Legge il risultato
            If Not ErroreRilevato Then
                With SqlLettore
                    ' No icon row leaves the picture unchanged.
                    If .HasRows = True Then
                        .Read()

                        'Reperimento del contenuto del messaggio del database
                        Try
                            ' A NULL or non-binary Icona value throws and is caught, leaving the
                            ' picture unchanged.
                            ByteImage = CType(.GetValue(0), Byte())
                        Catch Ex As Exception
                            ErroreRilevato = True
                            Dim MessaggioErrore As String = Ex.Message
                        End Try

                        'Nel caso in cui non ci siano stati errori carica l'immagine
                        If Not ErroreRilevato = True Then

                            ' The icon bytes are written into the stream that Image.FromStream
                            ' reads on the next line.
                            StreamDocumento.Write(ByteImage, 0, ByteImage.Length)

                            'Caricamento di una nuova immagine all'interno del controllo
                            Me.PictureBoxIconaEstensione.Image = Image.FromStream(StreamDocumento)
                        End If
                    End If
                    ' Closed on every path after a successful query.
                    .Close()
                End With
            End If

            'Chiude il database
            SqlConnessione.Close()
        End If
    End Sub

    ''' <summary>
    ''' Turns bytes into two lowercase hex digits each, with no prefix or separator: {10, 255} gives
    ''' "0aff". ButtonOK_Click uses it for the text content of XML cache elements.
    ''' </summary>
    Public Function ByteToString(ByVal CampoHex As Byte()) As String
        ' Capacity is exactly two characters per byte.
        Dim CampoHexString As StringBuilder = New StringBuilder(CampoHex.Length * 2)

        For Each bytes As Byte In CampoHex
            ' "{0:x2}" pads to two lowercase digits, so 10 gives "0a" rather than "a".
            CampoHexString.AppendFormat("{0:x2}", bytes)
        Next

        Return CampoHexString.ToString()
    End Function

    ''' <summary>
    ''' Turns hex text back into bytes, two characters per byte after an optional 0x prefix: "0aff"
    ''' gives {10, 255}. StringToBinary reverses ByteToString for the XML cache.
    ''' </summary>
    Public Function StringToBinary(ByVal Stringa As String) As Byte()
        Dim TMPCampoHex As Integer

        ' The prefix check is case-insensitive: both "0XFF" and "0xff" lose their first two
        ' characters.
        If UCase(Strings.Left(Stringa, 2)) = "0X" Then
            'Se il campo esadecimale è indicato con "0x"
            Stringa = Strings.Right(Stringa, Len(Stringa) - 2)
        End If

        ' Upper bound Int((Len - 1) / 2): for "0aff", length 4, the bound is 1 and the array has
        ' two bytes; an odd length of 3 also gives two.
        Dim Result As Byte() = New Byte(CInt(Int((Len(Stringa) - 1) / 2))) {}

        ' Step 2 from 1 takes pairs starting at 1, 3, 5 and so on.
        For TMPCampoHex = 1 To Len(Stringa) Step 2
            ' (i - 1) / 2 is exact because i - 1 is even: the pair at 3 goes to index 1. For
            ' odd-length text the last Mid returns one character.
            Result(CInt((TMPCampoHex - 1) / 2)) = HexToByte(Mid(Stringa, TMPCampoHex, 2))
        Next

        Return Result
    End Function

    ''' <summary>
    ''' Reads the first two characters, after an optional 0X, as high and low digits: A to F map to
    ''' 10 to 15 and any other character goes through Val. "ff" becomes "FF" and 15 * 16 + 15 = 255;
    ''' a lone "C" gives 12 * 16 + 0 = 192, since Val of the empty second character is 0.
    ''' </summary>
    Public Function HexToByte(ByVal StringaHex As String) As Byte
        Dim ResultByte1, ResultByte2 As Byte

        Dim StringaTMPDado1, StringaTMPDado2 As String

        Dim Result As Byte

        'Converte tutti gli elementi in maiuscolo
        StringaHex = UCase(StringaHex)

        ' Lets HexToByte also accept a prefixed value such as "0x1f" when called on its own.
        If Strings.Left(StringaHex, 2) = "0X" Then
            'Se il campo esadecimale è indicato con "0x"
            StringaHex = Strings.Right(StringaHex, Len(StringaHex) - 2)
        End If

        'Codice di tipo esadecimale
        StringaTMPDado1 = Mid(StringaHex, 1, 1)
        ' The letters are already upper case, so "a" and "A" both reach Case "A".
        Select Case StringaTMPDado1
            Case "A"
                ResultByte1 = CByte(10)
            Case "B"
                ResultByte1 = CByte(11)
            Case "C"
                ResultByte1 = CByte(12)
            Case "D"
                ResultByte1 = CByte(13)
            Case "E"
                ResultByte1 = CByte(14)
            Case "F"
                ResultByte1 = CByte(15)
            Case Else
                ' Digits 0 to 9 convert through Val; a character that is not a digit, such as "G",
                ' gives 0.
                ResultByte1 = CByte(Val(Mid(StringaHex, 1, 1)))
        End Select

        'Codice di tipo esadecimale
        StringaTMPDado2 = Mid(StringaHex, 2, 1)
        ' Same mapping for the low digit.
        Select Case StringaTMPDado2
            Case "A"
                ResultByte2 = CByte(10)
            Case "B"
                ResultByte2 = CByte(11)
            Case "C"
                ResultByte2 = CByte(12)
            Case "D"
                ResultByte2 = CByte(13)
            Case "E"
                ResultByte2 = CByte(14)
            Case "F"
                ResultByte2 = CByte(15)
            Case Else
                ' An empty or non-digit low character gives 0.
                ResultByte2 = CByte(Val(Mid(StringaHex, 2, 1)))
        End Select

        'Compone il byte risultato
        Result = CByte(ResultByte2 + (ResultByte1 * 16))

        ' The high digit times 16 plus the low digit, never above 255 for valid hex digits.
        Return Result
    End Function

    ''' <summary>
    ''' Left-pads with zeros to Zeri characters: ("42", 5) gives "00042". A longer input is cut from
    ''' the left, so ("123456", 4) gives "3456".
    ''' </summary>
    Public Function FormattaNumeroStringa(ByVal NumeroStringa As String, ByVal Zeri As Int16) As String
        ' Twenty-one zeros are prepended, so widths up to 21 plus the input's length are filled.
        Return Strings.Right("000000000000000000000" & NumeroStringa, Zeri)
    End Function

#End Region

End Class
