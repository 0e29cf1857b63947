' Shows one document attached to an entity of one of the TipoFinestraDocumenti kinds, or held in a
' cache object the caller owns, and lets the user create it, rename it, replace its file, or open
' and save its contents. Each ShowDialogConDati entry point stores the entity keys in private
' fields and fixes the window kind through InizializzaFinestra. For an existing document it then
' fills the name box by running the SQL that the ComponiStringaQuery functions build from those
' same fields. ButtonSfoglia turns the pending document from a link into a file. ButtonOK then
' writes through LogiXSP_internal, or into the XML or object cache, choosing by window kind, by
' new versus existing document and by link versus file. The entry point returns
' ValoreRitorno_internal, which only ButtonOK sets to True, and only when it ends with no reported
' error.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.ModuliComuni.ModuloFunzioni
Imports LanleRix.ModuliStampa
Imports LanleRix.StoredProcedures
Imports System.Collections.Generic
Imports System.Xml.Linq

''' <summary>
''' Each instance is meant for one dialog session. The initialisation guard keeps the first window
''' kind, server, database and database version for the life of the object. A later entry-point call
''' of another kind therefore keeps the first kind, except ShowDialogConDatiHardware, which assigns
''' its kind before the guard. Every query builder and every ButtonOK branch reads the same shared
''' fields, so they must all be set before the form is shown.
''' </summary>
Public Class OLD_FormProprietàDocumento

#Region "Variabili"

    ''' <summary>
    ''' Set to True by the first InizializzaFinestra call, after which that method does nothing. As
    ''' a result the window kind, the connection settings, the object in LogiXSP_internal and the
    ''' database version are captured only once per form instance, whatever later entry-point calls
    ''' pass.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private TipoFinestra_internal As TipoFinestraDocumenti
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Int16
    ''' <summary>
    ''' Read once, when the form is first initialised. The query builders compare it with 3.5.0 to
    ''' choose between the older and newer contract filter. They also use it to decide whether call
    ''' documents get the two fallback queries, for both the name and the contents.
    ''' </summary>
    Private VersioneDatabase_internal As Version
    ''' <summary>
    ''' Created in InizializzaFinestra with the caller's timeout value. Every connection string in
    ''' this form comes from it, and so does every create or rename call in ButtonOK. ButtonOK reads
    ''' the error flag ErroreProcedura and the text DescrizioneErrore from this same object right
    ''' after each call.
    ''' </summary>
    Private LogiXSP_internal As SP

    ''' <summary>
    ''' Whether this equals GUID_NULLO chooses the new-document path, both in the entry points and
    ''' in ButtonOK. For the two cache kinds, ButtonOK replaces it with a fresh Guid before building
    ''' a new entry. Every query string filters on it, and the cache readers look entries up by it.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    Private SIDDocumento_internal As Guid
    ''' <summary>
    ''' Starts as True and is changed only by ButtonSfoglia, which sets it to False after a file is
    ''' picked. Loading an existing document does not update it. ButtonOK therefore treats an
    ''' existing document as a link to rename unless a new file has been browsed in this session,
    ''' whatever the stored flag says.
    ''' </summary>
    Private IsLink_internal As Boolean = True
    ''' <summary>
    ''' Full path of the file picked in ButtonSfoglia, and Nothing until then. ButtonOK copies its
    ''' bytes into the stream it sends. ButtonApriFile opens this path directly whenever it is not
    ''' blank, in place of reading the stored contents.
    ''' </summary>
    Private PercorsoDocumento_internal As String
    ''' <summary>
    ''' The element the caller passes by reference to ShowDialogConDatiCacheXML. XElement is a
    ''' reference type, so when ButtonOK adds or removes child Document elements the caller's tree
    ''' changes too. VisualizzaOSalvaDocumentoPrelevatoDaCacheXML scans the same children by their
    ''' SIDDocumento attribute.
    ''' </summary>
    Private CacheDocumentiXML_internal As XElement
    ''' <summary>
    ''' The caller's list object from ShowDialogConDatiCacheOggetti. The name lookup, the
    ''' duplicate-name checks in ButtonOK, the RimuoviDocumento and AggiungiDocumento calls, and the
    ''' open and save reader all work through this single reference.
    ''' </summary>
    Private CacheOggettiDocumento_internal As OggettoListaDocumenti

    ''' <summary>
    ''' The entity keys from here down are filled only by the entry point that matches the window
    ''' kind, and otherwise keep their current values. The query builders and ButtonOK read only the
    ''' keys their kind needs. An entry point must therefore assign all of its keys before it builds
    ''' the query strings.
    ''' </summary>
    Private SIDTipoHardware_internal As Guid
    Private SIDProduttoreHardware_internal As Guid
    Private SIDModelloHardware_internal As Guid
    Private SIDHardware_internal As Guid

    Private SIDTipoChiamata_internal As Guid
    Private AnnoRiferimento_internal As Int16
    ''' <summary>
    ''' For calls, this and AnnoRiferimento_internal identify the record. They are written unquoted
    ''' in the name queries, so NumeroChiamata 42 gives "and NumeroChiamata = 42". In the contents
    ''' queries they are quoted, giving "and NumeroChiamata = '42'".
    ''' </summary>
    Private NumeroChiamata_internal As Int32
    Private SIDGruppoDiServizi_internal As Guid
    Private SIDServizioEnterprise_internal As Guid
    Private SIDPostazione_internal As Guid
    Private SIDFornitore_internal As Guid
    Private SIDContratto_internal As Guid
    Private SIDTipoProblema1_internal As Guid
    Private SIDTipoProblema2_internal As Guid
    Private SIDTipoProblema3_internal As Guid
    Private SIDArea_internal As Guid
    Private SIDSito_internal As Guid
    Private SIDBuilding_internal As Guid
    Private SIDPiano_internal As Guid
    Private SIDRoom_internal As Guid

    ''' <summary>
    ''' Stays False unless ButtonOK finishes with SwErrore False, and ButtonAnnulla sets it back to
    ''' False. Closing the window any other way leaves it as it was, so a form closed from its title
    ''' bar returns whatever the last OK or Annulla set, or False if neither ran.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False

#End Region

#Region "InizializzaFinestra"

    ''' <summary>
    ''' Only the first call stores its arguments, because of the guard flag. The version is fetched
    ''' straight away through the new object and the given server and database names. This must
    ''' happen before any query string is built, since the contract and call builders branch on
    ''' VersioneDatabase_internal.
    ''' </summary>
    Private Sub InizializzaFinestra(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal TipoFinestra As TipoFinestraDocumenti)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            Me.TipoFinestra_internal = TipoFinestra
            Me.NomeServer_internal = NomeServer
            Me.NomeDataBase_internal = NomeDatabase
            Me.ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New SP(ConnectionTimeOut)
            Me.VersioneDatabase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer, NomeDatabase)
        End If
    End Sub

#End Region

#Region "Public ShowDialogConDati"

    ''' <summary>
    ''' All database entry points share this order: initialise, store the keys, load the name of an
    ''' existing document or prepare an empty editable name, show the form modally, then copy the
    ''' trimmed name back through the ByRef argument. The three query strings are built as call
    ''' arguments after the keys are stored, because they read those fields.
    ''' </summary>
    Public Overloads Function ShowDialogConDatiModelloHardware(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal Organizzazione As Guid, ByVal TipoHardware As Guid, ByVal ProduttoreHardware As Guid, ByVal ModelloHardware As Guid, ByVal Documento As Guid, ByRef NomeDocumento As String) As Boolean

        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_MODELLO_HARDWARE)

        SIDOrganizzazione_internal = Organizzazione
        SIDTipoHardware_internal = TipoHardware
        SIDProduttoreHardware_internal = ProduttoreHardware
        SIDModelloHardware_internal = ModelloHardware
        SIDDocumento_internal = Documento
        ' GUID_NULLO marks a document that does not exist yet. In that case nothing is read, and
        ' ButtonOK later takes its new-document branch with the SID still equal to GUID_NULLO.
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, NomeDataBase_internal, ComponiStringaQuery(), ComponiStringaQueryFallback1(), ComponiStringaQueryFallback2())
        Else
            ' For a new document the user either types a name, which is then saved as a link, or
            ' uses ButtonSfoglia, which fills the box with the file name and locks it.
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If
        ' Blocks until the form closes. ButtonOK or ButtonAnnulla set ValoreRitorno_internal
        ' before they call Close, so the value read below is final.
        Me.ShowDialog()
        ' The name is copied back whatever the outcome, including after Annulla or a title-bar
        ' close. Only the Boolean result tells whether anything was written.
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function


    Public Overloads Function ShowDialogConDatiHardware(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal Organizzazione As Guid, ByVal Hardware As Guid, ByVal Documento As Guid, ByRef NomeDocumento As String) As Boolean

        ' Assigning the kind before the guard means that on a form already initialised with
        ' another kind this entry point still switches to TIPO_HARDWARE. The other entry points
        ' set their kind only inside InizializzaFinestra and so keep the first one.
        TipoFinestra_internal = TipoFinestraDocumenti.TIPO_HARDWARE

        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_HARDWARE)

        SIDOrganizzazione_internal = Organizzazione
        SIDHardware_internal = Hardware
        SIDDocumento_internal = Documento
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, NomeDataBase_internal, ComponiStringaQuery(), ComponiStringaQueryFallback1(), ComponiStringaQueryFallback2())
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If
        Me.ShowDialog()
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' A call is identified in the queries by organisation, year, number and document.
    ''' SIDTipoChiamata is stored only for the create and rename calls in ButtonOK. This is the only
    ''' kind whose name and contents loaders can fall back to the two extra views, and only on a
    ''' database of version 3.5.0 or later.
    ''' </summary>
    Public Overloads Function ShowDialogConDatiChiamata(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByVal SIDDocumento As Guid, ByRef NomeDocumento As String) As Boolean

        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_CHIAMATA)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoChiamata_internal = SIDTipoChiamata
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata
        SIDDocumento_internal = SIDDocumento

        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, NomeDataBase_internal, ComponiStringaQuery(), ComponiStringaQueryFallback1(), ComponiStringaQueryFallback2())
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If

        Me.ShowDialog()
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Differs from ShowDialogConDatiServizioEnterpriseDocumentiPubblici only in its window kind.
    ''' That kind selects SEGruppiDiServiziServiziEnterpriseDocumenti in the query builders and the
    ''' non-public create and rename procedures in ButtonOK.
    ''' </summary>
    Public Overloads Function ShowDialogConDatiServizioEnterpriseDocumenti(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal Organizzazione As Guid, ByVal GruppoDiServizi As Guid, ByVal ServizioEnterprise As Guid, ByVal Documento As Guid, ByRef NomeDocumento As String) As Boolean

        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD)

        SIDOrganizzazione_internal = Organizzazione
        SIDGruppoDiServizi_internal = GruppoDiServizi
        SIDServizioEnterprise_internal = ServizioEnterprise
        SIDDocumento_internal = Documento
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, NomeDataBase_internal, ComponiStringaQuery(), ComponiStringaQueryFallback1(), ComponiStringaQueryFallback2())
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If
        Me.ShowDialog()
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    Public Overloads Function ShowDialogConDatiServizioEnterpriseDocumentiPubblici(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal Organizzazione As Guid, ByVal GruppoDiServizi As Guid, ByVal ServizioEnterprise As Guid, ByVal Documento As Guid, ByRef NomeDocumento As String) As Boolean

        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_PUBBLICI)

        SIDOrganizzazione_internal = Organizzazione
        SIDGruppoDiServizi_internal = GruppoDiServizi
        SIDServizioEnterprise_internal = ServizioEnterprise
        SIDDocumento_internal = Documento
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, NomeDataBase_internal, ComponiStringaQuery(), ComponiStringaQueryFallback1(), ComponiStringaQueryFallback2())
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If
        Me.ShowDialog()
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Needs only the organisation, the workstation key SIDPostazione and the document. The same
    ''' three keys filter PostazioniDocumenti in both query builders.
    ''' </summary>
    Public Overloads Function ShowDialogConDatiPostazione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal Organizzazione As Guid, ByVal Postazione As Guid, ByVal Documento As Guid, ByRef NomeDocumento As String) As Boolean

        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_POSTAZIONE)

        SIDOrganizzazione_internal = Organizzazione
        SIDPostazione_internal = Postazione
        SIDDocumento_internal = Documento
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, NomeDataBase_internal, ComponiStringaQuery(), ComponiStringaQueryFallback1(), ComponiStringaQueryFallback2())
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If
        Me.ShowDialog()
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Leaves SIDFornitore_internal untouched, so that field keeps its current value. The contract
    ''' queries include it only from version 3.5.0 on, and ButtonOK passes it to every contract
    ''' create and rename call.
    ''' </summary>
    Public Overloads Function ShowDialogConDatiContratto302(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Documento As Guid, ByRef NomeDocumento As String) As Boolean

        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_CONTRATTO)

        SIDOrganizzazione_internal = Organizzazione
        SIDContratto_internal = Contratto
        SIDDocumento_internal = Documento
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, NomeDataBase_internal, ComponiStringaQuery(), ComponiStringaQueryFallback1(), ComponiStringaQueryFallback2())
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If
        Me.ShowDialog()
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Same window kind as ShowDialogConDatiContratto302, but it also stores the supplier. The
    ''' contract filters built for version 3.5.0 or later match on that supplier.
    ''' </summary>
    Public Overloads Function ShowDialogConDatiContratto350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid, ByVal SIDDocumento As Guid, ByRef NomeDocumento As String) As Boolean

        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_CONTRATTO)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDFornitore_internal = SIDFornitore
        SIDContratto_internal = SIDContratto
        SIDDocumento_internal = SIDDocumento
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, NomeDataBase_internal, ComponiStringaQuery(), ComponiStringaQueryFallback1(), ComponiStringaQueryFallback2())
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If
        Me.ShowDialog()
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' The problem-type entry points nest: level 1 stores one key, level 2 stores levels 1 and 2,
    ''' and level 3 stores all three. The queries and procedures for each level filter on every key
    ''' up to that level.
    ''' </summary>
    Public Overloads Function ShowDialogConDatiTipoProblema1(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDDocumento As Guid, ByRef NomeDocumento As String) As Boolean

        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_PROBLEMA1)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDDocumento_internal = SIDDocumento
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, NomeDataBase_internal, ComponiStringaQuery(), ComponiStringaQueryFallback1(), ComponiStringaQueryFallback2())
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If
        Me.ShowDialog()
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' The level-1 key must be passed again here, because both TipiProblema2Documenti queries and
    ''' the level-2 procedures filter on it together with the level-2 key.
    ''' </summary>
    Public Overloads Function ShowDialogConDatiTipoProblema2(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDDocumento As Guid, ByRef NomeDocumento As String) As Boolean

        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_PROBLEMA2)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDDocumento_internal = SIDDocumento
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, NomeDataBase_internal, ComponiStringaQuery(), ComponiStringaQueryFallback1(), ComponiStringaQueryFallback2())
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If
        Me.ShowDialog()
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' All three levels are required. A wrong parent key makes the queries match no row even if
    ''' SIDTipoProblema3 and the document are correct.
    ''' </summary>
    Public Overloads Function ShowDialogConDatiTipoProblema3(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByVal SIDDocumento As Guid, ByRef NomeDocumento As String) As Boolean

        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_PROBLEMA3)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3
        SIDDocumento_internal = SIDDocumento
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, NomeDataBase_internal, ComponiStringaQuery(), ComponiStringaQueryFallback1(), ComponiStringaQueryFallback2())
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If
        Me.ShowDialog()
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Only the organisation, the supplier and the document are needed. FornitoriDocumenti is
    ''' filtered on these three columns in both the name and contents queries.
    ''' </summary>
    Public Overloads Function ShowDialogConDatiFornitore(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal SIDDocumento As Guid, ByRef NomeDocumento As String) As Boolean

        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_FORNITORE)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDFornitore_internal = SIDFornitore
        SIDDocumento_internal = SIDDocumento
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, NomeDataBase_internal, ComponiStringaQuery(), ComponiStringaQueryFallback1(), ComponiStringaQueryFallback2())
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If
        Me.ShowDialog()
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' The narrowest database kind: OrganizzazioniDocumenti rows are matched on organisation and
    ''' document alone.
    ''' </summary>
    Public Overloads Function ShowDialogConDatiOrganizzazione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDDocumento As Guid, ByRef NomeDocumento As String) As Boolean

        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_ORGANIZZAZIONE)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDDocumento_internal = SIDDocumento
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, NomeDataBase_internal, ComponiStringaQuery(), ComponiStringaQueryFallback1(), ComponiStringaQueryFallback2())
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If
        Me.ShowDialog()
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function


    ''' <summary>
    ''' The Area, Sito, Building, Piano and Room entry points differ only in the one location key
    ''' they store and the window kind. Each query filters on organisation, that key and the
    ''' document.
    ''' </summary>
    Public Overloads Function ShowDialogConDatiArea(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDDocumento As Guid, ByRef NomeDocumento As String) As Boolean

        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_AREA)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDArea_internal = SIDArea
        SIDDocumento_internal = SIDDocumento
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, NomeDataBase_internal, ComponiStringaQuery(), ComponiStringaQueryFallback1(), ComponiStringaQueryFallback2())
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If
        Me.ShowDialog()
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    Public Overloads Function ShowDialogConDatiSito(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDSito As Guid, ByVal SIDDocumento As Guid, ByRef NomeDocumento As String) As Boolean

        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_SITO)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDSito_internal = SIDSito
        SIDDocumento_internal = SIDDocumento
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, NomeDataBase_internal, ComponiStringaQuery(), ComponiStringaQueryFallback1(), ComponiStringaQueryFallback2())
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If
        Me.ShowDialog()
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    Public Overloads Function ShowDialogConDatiBuilding(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDBuilding As Guid, ByVal SIDDocumento As Guid, ByRef NomeDocumento As String) As Boolean

        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_BUILDING)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDBuilding_internal = SIDBuilding
        SIDDocumento_internal = SIDDocumento
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, NomeDataBase_internal, ComponiStringaQuery(), ComponiStringaQueryFallback1(), ComponiStringaQueryFallback2())
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If
        Me.ShowDialog()
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    Public Overloads Function ShowDialogConDatiPiano(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDPiano As Guid, ByVal SIDDocumento As Guid, ByRef NomeDocumento As String) As Boolean

        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_PIANO)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDPiano_internal = SIDPiano
        SIDDocumento_internal = SIDDocumento
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, NomeDataBase_internal, ComponiStringaQuery(), ComponiStringaQueryFallback1(), ComponiStringaQueryFallback2())
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If
        Me.ShowDialog()
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    Public Overloads Function ShowDialogConDatiRoom(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDRoom As Guid, ByVal SIDDocumento As Guid, ByRef NomeDocumento As String) As Boolean

        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_ROOM)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDRoom_internal = SIDRoom
        SIDDocumento_internal = SIDDocumento
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaDatabase(NomeServer_internal, NomeDataBase_internal, ComponiStringaQuery(), ComponiStringaQueryFallback1(), ComponiStringaQueryFallback2())
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If
        Me.ShowDialog()
        NomeDocumento = Trim(TextBoxNomeDocumento.Text)
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Reads no name from the database: the caller supplies the name and whether the document is a
    ''' link, and the XML is searched only when the user opens or saves. Initialisation gets empty
    ''' server and database names and a zero timeout. The icon lookup below uses the NomeServer and
    ''' NomeDatabase parameters directly, and these are not stored.
    ''' </summary>
    Public Overloads Function ShowDialogConDatiCacheXML(ByRef CacheDocumentiXML As XElement, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDDocumento As Guid, ByVal IsLink As Boolean, ByVal NomeDocumento As String) As Boolean

        InizializzaFinestra("", "", 0, TipoFinestraDocumenti.CACHE_XML)

        Me.SIDDocumento_internal = SIDDocumento
        Me.CacheDocumentiXML_internal = CacheDocumentiXML
        TextBoxNomeDocumento.Text = NomeDocumento
        ' The box is read-only even when no document exists. In this mode a name can therefore
        ' come only from the caller or from ButtonSfoglia.
        TextBoxNomeDocumento.ReadOnly = True
        ButtonSfoglia.Enabled = True

        ' With no document there is nothing to open or save, so all three action buttons are
        ' disabled. Otherwise the caller's IsLink flag chooses between the file buttons and the
        ' link button.
        If SIDDocumento = ModuloFunzioni.GUID_NULLO Then
            ButtonSalvaFile.Enabled = False
            ButtonApriFile.Enabled = False
            ButtonApriLink.Enabled = False
        Else
            If IsLink = False Then
                CaricaImmagineEstensione(NomeServer, NomeDatabase, ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                ButtonSalvaFile.Enabled = True
                ButtonApriFile.Enabled = True
            Else
                ButtonApriLink.Enabled = True
            End If
        End If
        Me.ShowDialog()
        ' No name is copied back, because NomeDocumento is passed by value here. The caller sees
        ' any new or removed entry in the XElement it passed in.
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Uses a fixed timeout value of 30 for initialisation. The name comes from the object cache
    ''' rather than from SQL, but the extension icon is still read from the given server and
    ''' database.
    ''' </summary>
    Public Overloads Function ShowDialogConDatiCacheOggetti(ByRef CacheOggettiDocumento As OggettoListaDocumenti, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDDocumento As Guid) As Boolean

        InizializzaFinestra(NomeServer, NomeDatabase, 30, TipoFinestraDocumenti.CACHE_OGGETTI)

        Me.SIDDocumento_internal = SIDDocumento
        Me.CacheOggettiDocumento_internal = CacheOggettiDocumento
        If SIDDocumento_internal <> GUID_NULLO Then
            CaricaDocumentoDaCacheOggetti(NomeServer_internal, NomeDataBase_internal, SIDDocumento)
        Else
            TextBoxNomeDocumento.Text = ""
            TextBoxNomeDocumento.ReadOnly = False
            ButtonSfoglia.Enabled = True
        End If
        Me.ShowDialog()
        ' Like the XML variant, this returns no name. The caller sees any new or replaced entry
        ' through the cache object it passed in.
        Return ValoreRitorno_internal
    End Function

#End Region

#Region "CaricaDocumentoDaDatabase"

    ''' <summary>
    ''' Fills the name box and enables the right action buttons for an existing document. On one
    ''' connection it runs StringaSQL and, only if that throws, each non-blank fallback in turn,
    ''' keeping the first reader that succeeds. Every query must return the name in column 0 and the
    ''' link flag in column 1. The box is made read-only first, so it stays read-only even when
    ''' every step fails.
    ''' </summary>
    Public Sub CaricaDocumentoDaDatabase(ByVal Server As String, ByVal DataBase As String, ByVal StringaSQL As String, ByVal StringaSQLFallback1 As String, ByVal StringaSQLFallback2 As String)

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim NomeDocumento As String = ""
        Dim IsLink As Boolean = True

        TextBoxNomeDocumento.ReadOnly = True

        'Carica i dati di base del documento
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(Server, DataBase))
        ' If the connection cannot be opened, the rest of the method is skipped. The message is
        ' kept in DescrizioneErrore and not shown, and the name box stays empty and read-only.
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try

        'Carica il box col nome del documento
        If SwErrore = False Then
            Comando = New SqlCommand(StringaSQL, Connessione)
            Try
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                DescrizioneErrore = ex.Message()
                SwErrore = True
            End Try

            'Se la chiamata alla procedura è fallita ed è stata fornita la Stringa fallback 1, eseguila
            If SwErrore = True Then
                ' A fallback runs only after the previous query has thrown, not after one that
                ' succeeded with no rows. For every kind except calls on a 3.5.0-or-later
                ' database, both fallback strings are empty and this block is skipped.
                If StringaSQLFallback1.Trim() <> "" Then
                    ' The flag is cleared before each retry so that it reflects only the latest
                    ' attempt. A successful reader from a fallback replaces the failed one, on the
                    ' same open connection.
                    SwErrore = False
                    Comando = New SqlCommand(StringaSQLFallback1, Connessione)
                    Try
                        Reader = Comando.ExecuteReader()
                    Catch ex As Exception
                        SwErrore = True
                        DescrizioneErrore = ex.Message
                    End Try

                    'Se la chiamata alla procedura è fallita ed è stata fornita la Stringa fallback 2, eseguila
                    If SwErrore = True Then
                        If StringaSQLFallback2.Trim <> "" Then
                            SwErrore = False
                            Comando = New SqlCommand(StringaSQLFallback2, Connessione)
                            Try
                                Reader = Comando.ExecuteReader()
                            Catch ex As Exception
                                SwErrore = True
                                DescrizioneErrore = ex.Message
                            End Try
                        End If
                    End If

                End If
            End If

            If SwErrore = False Then
                With Reader
                    ' Only the first row is used. With no matching row the name becomes empty and
                    ' the document counts as a file, so the file buttons are enabled and the icon
                    ' lookup runs with the extension of an empty name.
                    If .HasRows = True Then
                        .Read()
                        ' GetString and GetBoolean need non-null values in both columns. The name
                        ' is trimmed before it is shown and before its extension is taken.
                        NomeDocumento = .GetString(0).Trim()
                        IsLink = .GetBoolean(1)
                    Else
                        NomeDocumento = ""
                        IsLink = False
                    End If
                    .Close()
                End With

                TextBoxNomeDocumento.Text = NomeDocumento

                ' Carica le icone nella picture box dell'estensione

                If IsLink = False Then
                    ' The stored flag, not IsLink_internal, chooses the buttons: files get Save,
                    ' Open and the extension icon, links get only the link button. IsLink_internal
                    ' stays True, which is what later steers ButtonOK to rename.
                    CaricaImmagineEstensione(Server, DataBase, ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                    ButtonSalvaFile.Enabled = True
                    ButtonApriFile.Enabled = True
                Else
                    ButtonApriLink.Enabled = True
                End If
            End If
            ' Reached whenever the connection was opened, even if every query failed, so the
            ' connection is closed on each path that opened it.
            Connessione.Close()
        End If

    End Sub

#End Region

#Region "CaricaDocumentoDaCacheOggetti"

    ''' <summary>
    ''' Object-cache counterpart of CaricaDocumentoDaDatabase. Server and DataBase are used only for
    ''' the extension icon of a document found as a file. The name box is locked before the search,
    ''' as in the database loader.
    ''' </summary>
    Public Sub CaricaDocumentoDaCacheOggetti(ByVal Server As String, ByVal DataBase As String, ByVal SIDDocumento As Guid)

        Dim NomeDocumento As String = ""
        Dim IsLink As Boolean = True
        Dim DocumentoTrovato As Boolean = False

        ' Carica il box col nome del documento

        TextBoxNomeDocumento.ReadOnly = True

        ' Cerca l'oggetto nella cache oggetti

        For Each Oggetto As OggettoDocumento In CacheOggettiDocumento_internal.ListaDocumenti
            ' A linear scan that stops at the first entry whose SIDDocumento equals the argument.
            ' The name and link flag come from that entry only.
            If Oggetto.SIDDocumento = SIDDocumento Then
                DocumentoTrovato = True
                NomeDocumento = Oggetto.NomeDocumento
                IsLink = Oggetto.IsLink
                Exit For
            End If
        Next

        ' Se il documento è stato trovato lo mostra, sennò emette un messaggio di errore

        If DocumentoTrovato = True Then
            TextBoxNomeDocumento.Text = NomeDocumento

            ' Carica le icone nella picture box dell'estensione

            If IsLink = False Then
                CaricaImmagineEstensione(Server, DataBase, ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                ButtonSalvaFile.Enabled = True
                ButtonApriFile.Enabled = True
            Else
                ButtonApriLink.Enabled = True
            End If

        Else
            ' After this message the name box is left empty and read-only, this method enables no
            ' action button, and the dialog still opens.
            MsgBox(My.Resources.Oggetto_non_trovato, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

    End Sub

#End Region

#Region "ComponiStringaQuery"

    ''' <summary>
    ''' Builds the name-and-link query for the current window kind from the stored keys, so it must
    ''' run after the entry point has assigned them. Guid keys are inserted with ToString inside
    ''' single quotes, which gives 32 hex digits in hyphenated 8-4-4-4-12 groups. Kinds with no case
    ''' here, such as the two cache kinds, get an empty string.
    ''' </summary>
    Public Function ComponiStringaQuery() As String

        Dim SQL As String = ""

        Select Case TipoFinestra_internal
            Case TipoFinestraDocumenti.TIPO_MODELLO_HARDWARE
                SQL = "Select NomeDocumento, IsLink"
                SQL = SQL & " from ModelliHardwareDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDTipoHardware = '" & SIDTipoHardware_internal.ToString & "'"
                SQL = SQL & "   and SIDProduttoreHardware = '" & SIDProduttoreHardware_internal.ToString & "'"
                SQL = SQL & "   and SIDModelloHardware = '" & SIDModelloHardware_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_HARDWARE
                SQL = "Select NomeDocumento, IsLink"
                SQL = SQL & " from HardwareDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDHardware = '" & SIDHardware_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_CHIAMATA
                SQL = "Select NomeDocumento, IsLink"
                SQL = SQL & " from StoricoChiamateDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                ' Year and number are numeric and go into the text unquoted. This differs from
                ' ComponiStringaQueryLetturaDocumento, which quotes them.
                SQL = SQL & "   and AnnoRiferimento = " & CStr(AnnoRiferimento_internal)
                SQL = SQL & "   and NumeroChiamata = " & CStr(NumeroChiamata_internal)
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            ' The standard and public enterprise-service cases read different tables. Both filter
            ' on organisation, service and document; SIDGruppoDiServizi is not part of this name
            ' filter.
            Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD
                SQL = "Select NomeDocumento, IsLink"
                SQL = SQL & " from SEGruppiDiServiziServiziEnterpriseDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDServizioEnterprise = '" & SIDServizioEnterprise_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_PUBBLICI
                SQL = "Select NomeDocumento, IsLink"
                SQL = SQL & " from SEGruppiDiServiziServiziEnterpriseDocumentiPubblici"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDServizioEnterprise = '" & SIDServizioEnterprise_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_POSTAZIONE
                SQL = "Select NomeDocumento, IsLink"
                SQL = SQL & " from PostazioniDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDPostazione = '" & SIDPostazione_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_CONTRATTO
                ' System.Version compares major, minor, build and revision in turn, so 3.4.9 takes
                ' this first branch and 3.5.0 the second. A Version made from only major and minor
                ' has build -1, so 3.5 also counts as lower than 3.5.0.
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    SQL = "Select NomeDocumento, IsLink"
                    SQL = SQL & " from ContrattiDocumenti"
                    SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    SQL = SQL & "   and SIDContratto = '" & SIDContratto_internal.ToString & "'"
                    SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"
                Else
                    ' From 3.5.0 on, contract rows are also matched on SIDFornitore. This is why
                    ' ShowDialogConDatiContratto350 stores the supplier, while the 302 entry point
                    ' leaves the field as it was.
                    SQL = "Select NomeDocumento, IsLink"
                    SQL = SQL & " from ContrattiDocumenti"
                    SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    SQL = SQL & "   and SIDFornitore = '" & SIDFornitore_internal.ToString & "'"
                    SQL = SQL & "   and SIDContratto = '" & SIDContratto_internal.ToString & "'"
                    SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"
                End If

            Case TipoFinestraDocumenti.TIPO_PROBLEMA1
                SQL = "Select NomeDocumento, IsLink"
                SQL = SQL & " from TipiProblema1Documenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_PROBLEMA2
                SQL = "Select NomeDocumento, IsLink"
                SQL = SQL & " from TipiProblema2Documenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                SQL = SQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_PROBLEMA3
                SQL = "Select NomeDocumento, IsLink"
                SQL = SQL & " from TipiProblema3Documenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                SQL = SQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
                SQL = SQL & "   and SIDTipoProblema3 = '" & SIDTipoProblema3_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_FORNITORE
                SQL = "Select NomeDocumento, IsLink"
                SQL = SQL & " from FornitoriDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDFornitore = '" & SIDFornitore_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_ORGANIZZAZIONE
                SQL = "Select NomeDocumento, IsLink"
                SQL = SQL & " from OrganizzazioniDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"


            ' Each location kind filters on organisation, its single location key and the
            ' document, in its own table.
            Case TipoFinestraDocumenti.TIPO_AREA
                SQL = "Select NomeDocumento, IsLink"
                SQL = SQL & " from AreeDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDArea = '" & SIDArea_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_SITO
                SQL = "Select NomeDocumento, IsLink"
                SQL = SQL & " from SitiDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDSito = '" & SIDSito_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"


            Case TipoFinestraDocumenti.TIPO_BUILDING
                SQL = "Select NomeDocumento, IsLink"
                SQL = SQL & " from BuildingDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDBuilding = '" & SIDBuilding_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"


            Case TipoFinestraDocumenti.TIPO_PIANO
                SQL = "Select NomeDocumento, IsLink"
                SQL = SQL & " from PianiDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDPiano = '" & SIDPiano_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"


            Case TipoFinestraDocumenti.TIPO_ROOM
                SQL = "Select NomeDocumento, IsLink"
                SQL = SQL & " from RoomsDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDRoom = '" & SIDRoom_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

        End Select

        ' The cache entry points never call CaricaDocumentoDaDatabase, so the empty string
        ' returned for their kinds is not executed by them.
        Return SQL

    End Function

#End Region

#Region "ComponiStringaQueryFallback1"

    ''' <summary>
    ''' Returns a query only for calls on a 3.5.0-or-later database, reading the same two columns
    ''' from VWListOfTicketsAssignedToMyGroupsAttachments with the same keys. Every other
    ''' combination returns an empty string, which CaricaDocumentoDaDatabase treats as no fallback.
    ''' </summary>
    Public Function ComponiStringaQueryFallback1() As String
        Dim SQL As String = ""

        Select Case TipoFinestra_internal
            Case TipoFinestraDocumenti.TIPO_CHIAMATA
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    SQL = ""
                Else
                    SQL = "Select NomeDocumento, IsLink"
                    SQL = SQL & " from VWListOfTicketsAssignedToMyGroupsAttachments"
                    SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    SQL = SQL & "   and AnnoRiferimento = " & CStr(AnnoRiferimento_internal)
                    SQL = SQL & "   and NumeroChiamata = " & CStr(NumeroChiamata_internal)
                    SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"
                End If

            Case Else
                SQL = ""
        End Select

        Return SQL

    End Function

#End Region

#Region "ComponiStringaQueryFallback2"

    ''' <summary>
    ''' Second fallback, with the same kind and version rule as ComponiStringaQueryFallback1 but
    ''' reading VWListOfTicketsAssignedToMeAttachments. The loaders try it only after both
    ''' StringaSQL and the first fallback have thrown.
    ''' </summary>
    Public Function ComponiStringaQueryFallback2() As String
        Dim SQL As String = ""

        Select Case TipoFinestra_internal
            Case TipoFinestraDocumenti.TIPO_CHIAMATA
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    SQL = ""
                Else
                    SQL = "Select NomeDocumento, IsLink"
                    SQL = SQL & " from VWListOfTicketsAssignedToMeAttachments"
                    SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    SQL = SQL & "   and AnnoRiferimento = " & CStr(AnnoRiferimento_internal)
                    SQL = SQL & "   and NumeroChiamata = " & CStr(NumeroChiamata_internal)
                    SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"
                End If

            Case Else
                SQL = ""
        End Select

        Return SQL

    End Function

#End Region

#Region "ComponiStringaQueryLetturaDocumento"

    ''' <summary>
    ''' Builds the contents query used by the Save and Open buttons. For each database kind it
    ''' selects NomeDocumento and ImageDocumento, and VisualizzaOSalvaDocumentoPrelevatoDaDatabase
    ''' reads column 1 as a byte array. It uses the same stored keys, so the entry point's
    ''' assignments must still be in place when the buttons are pressed.
    ''' </summary>
    Public Function ComponiStringaQueryLetturaDocumento() As String

        Dim SQL As String = ""

        Select Case TipoFinestra_internal
            Case TipoFinestraDocumenti.TIPO_MODELLO_HARDWARE
                SQL = "Select NomeDocumento, ImageDocumento"
                SQL = SQL & " from ModelliHardwareDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDTipoHardware = '" & SIDTipoHardware_internal.ToString & "'"
                SQL = SQL & "   and SIDProduttoreHardware = '" & SIDProduttoreHardware_internal.ToString & "'"
                SQL = SQL & "   and SIDModelloHardware = '" & SIDModelloHardware_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_HARDWARE
                SQL = "Select NomeDocumento, ImageDocumento"
                SQL = SQL & " from HardwareDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDHardware = '" & SIDHardware_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_CHIAMATA
                SQL = "Select NomeDocumento, ImageDocumento"
                SQL = SQL & " from StoricoChiamateDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                ' Here year and number are quoted, so NumeroChiamata 42 becomes "and
                ' NumeroChiamata = '42'". This differs from the unquoted form in
                ' ComponiStringaQuery.
                SQL = SQL & "   and AnnoRiferimento = '" & AnnoRiferimento_internal.ToString & "'"
                SQL = SQL & "   and NumeroChiamata = '" & NumeroChiamata_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD
                SQL = "Select NomeDocumento, ImageDocumento"
                SQL = SQL & " from SEGruppiDiServiziServiziEnterpriseDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                ' Unlike the name query for this kind, the contents query also filters on
                ' SIDGruppoDiServizi. A wrong group key therefore lets the name load but makes
                ' Open and Save find no row.
                SQL = SQL & "   and SIDGruppoDiServizi = '" & SIDGruppoDiServizi_internal.ToString & "'"
                SQL = SQL & "   and SIDServizioEnterprise = '" & SIDServizioEnterprise_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_PUBBLICI
                SQL = "Select NomeDocumento, ImageDocumento"
                SQL = SQL & " from SEGruppiDiServiziServiziEnterpriseDocumentiPubblici"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDGruppoDiServizi = '" & SIDGruppoDiServizi_internal.ToString & "'"
                SQL = SQL & "   and SIDServizioEnterprise = '" & SIDServizioEnterprise_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_POSTAZIONE
                SQL = "Select NomeDocumento, ImageDocumento"
                SQL = SQL & " from PostazioniDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDPostazione = '" & SIDPostazione_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_CONTRATTO
                ' Same version split as in ComponiStringaQuery: below 3.5.0 the supplier is left
                ' out of the filter, and from 3.5.0 on it is required.
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    SQL = "Select NomeDocumento, ImageDocumento"
                    SQL = SQL & " from ContrattiDocumenti"
                    SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    SQL = SQL & "   and SIDContratto = '" & SIDContratto_internal.ToString & "'"
                    SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"
                Else
                    SQL = "Select NomeDocumento, ImageDocumento"
                    SQL = SQL & " from ContrattiDocumenti"
                    SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    SQL = SQL & "   and SIDFornitore = '" & SIDFornitore_internal.ToString & "'"
                    SQL = SQL & "   and SIDContratto = '" & SIDContratto_internal.ToString & "'"
                    SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"
                End If

            Case TipoFinestraDocumenti.TIPO_PROBLEMA1
                SQL = "Select NomeDocumento, ImageDocumento"
                SQL = SQL & " from TipiProblema1Documenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_PROBLEMA2
                SQL = "Select NomeDocumento, ImageDocumento"
                SQL = SQL & " from TipiProblema2Documenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                SQL = SQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_PROBLEMA3
                SQL = "Select NomeDocumento, ImageDocumento"
                SQL = SQL & " from TipiProblema3Documenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                SQL = SQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
                SQL = SQL & "   and SIDTipoProblema3 = '" & SIDTipoProblema3_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_FORNITORE
                SQL = "Select NomeDocumento, ImageDocumento"
                SQL = SQL & " from FornitoriDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDFornitore = '" & SIDFornitore_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_ORGANIZZAZIONE
                SQL = "Select NomeDocumento, ImageDocumento"
                SQL = SQL & " from OrganizzazioniDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_AREA
                SQL = "Select NomeDocumento, ImageDocumento"
                SQL = SQL & " from AreeDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDArea = '" & SIDArea_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_SITO
                SQL = "Select NomeDocumento, ImageDocumento"
                SQL = SQL & " from SitiDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDSito = '" & SIDSito_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"
            Case TipoFinestraDocumenti.TIPO_BUILDING
                SQL = "Select NomeDocumento, ImageDocumento"
                SQL = SQL & " from BuildingsDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDBuilding = '" & SIDBuilding_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_PIANO
                SQL = "Select NomeDocumento, ImageDocumento"
                SQL = SQL & " from PianiDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDPiano = '" & SIDPiano_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

            Case TipoFinestraDocumenti.TIPO_ROOM
                SQL = "Select NomeDocumento, ImageDocumento"
                SQL = SQL & " from RoomsDocumenti"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SQL = SQL & "   and SIDRoom = '" & SIDRoom_internal.ToString & "'"
                SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"

        End Select

        ' The cache kinds again get an empty string. ButtonSalvaFile and ButtonApriFile send those
        ' kinds to the cache readers, so this text is not run for them.
        Return SQL

    End Function

    ''' <summary>
    ''' Contents counterpart of ComponiStringaQueryFallback1, with the same kind and version rule.
    ''' It reads from VWListOfTicketsAssignedToMyGroups rather than the Attachments view, and with
    ''' year and number quoted.
    ''' </summary>
    Public Function ComponiStringaQueryFallback1LetturaDocumento() As String
        Dim SQL As String = ""

        Select Case TipoFinestra_internal
            Case TipoFinestraDocumenti.TIPO_CHIAMATA
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    SQL = ""
                Else
                    SQL = "Select NomeDocumento, ImageDocumento"
                    SQL = SQL & " from VWListOfTicketsAssignedToMyGroups"
                    SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    SQL = SQL & "   and AnnoRiferimento = '" & AnnoRiferimento_internal.ToString & "'"
                    SQL = SQL & "   and NumeroChiamata = '" & NumeroChiamata_internal.ToString & "'"
                    SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"
                End If

            Case Else
                SQL = ""
        End Select

        Return SQL

    End Function

    ''' <summary>
    ''' Second contents fallback. It is built only for calls on a 3.5.0-or-later database, reads
    ''' VWListOfTicketsAssignedToMe, and is tried only after the main query and the first fallback
    ''' have thrown.
    ''' </summary>
    Public Function ComponiStringaQueryFallback2LetturaDocumento() As String
        Dim SQL As String = ""

        Select Case TipoFinestra_internal
            Case TipoFinestraDocumenti.TIPO_CHIAMATA
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    SQL = ""
                Else
                    SQL = "Select NomeDocumento, ImageDocumento"
                    SQL = SQL & " from VWListOfTicketsAssignedToMe"
                    SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    SQL = SQL & "   and AnnoRiferimento = '" & AnnoRiferimento_internal.ToString & "'"
                    SQL = SQL & "   and NumeroChiamata = '" & NumeroChiamata_internal.ToString & "'"
                    SQL = SQL & "   and SIDDocumento = '" & SIDDocumento_internal.ToString & "'"
                End If

            Case Else
                SQL = ""
        End Select

        Return SQL

    End Function

#End Region

#Region "Handles MyBase.Load"

    ''' <summary>
    ''' Runs when ShowDialog first displays the form, after the entry point has already filled the
    ''' name box and set the buttons. It only sets texts, the label background and tab order, so it
    ''' leaves those earlier settings in place.
    ''' </summary>
    Private Sub FormProprietàTipoHardware_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Applica le stringhe utilizzando la lingua dell'Applicazione

        GlobalizzaControlli()

        LabelNomeDocumento.BackColor = Color.Transparent

        'Applica l'ordine dei tab
        Dim Tab As Integer = 0

        ' Indexes are handed out in sequence from 0. ButtonApriFile is assigned twice and ends on
        ' 5, so ButtonOK gets 6 and ButtonAnnulla 7. ButtonApriLink is not listed here and keeps
        ' its designer value.
        TextBoxNomeDocumento.TabIndex = Tab
        Tab = Tab + 1

        ButtonSfoglia.TabIndex = Tab
        Tab = Tab + 1

        ButtonHelp.TabIndex = Tab
        Tab = Tab + 1

        ButtonSalvaFile.TabIndex = Tab
        Tab = Tab + 1

        ButtonApriFile.TabIndex = Tab
        Tab = Tab + 1

        ButtonApriFile.TabIndex = Tab
        Tab = Tab + 1

        ButtonOK.TabIndex = Tab
        Tab = Tab + 1

        ButtonAnnulla.TabIndex = Tab

        'Imposta il focus sul box contenente il nome del documento
        TextBoxNomeDocumento.Focus()

    End Sub

#End Region

#Region "GlobalizzaControlli"

    ''' <summary>
    ''' Sets only the window caption, the name label and the OK and Annulla texts from My.Resources.
    ''' The other buttons keep their designer texts.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        'RIASSEGNO IL FINESTRINO
        Me.Text = My.Resources.Proprietà_documento
        LabelNomeDocumento.Text = My.Resources.Nome_documento
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

#End Region

#Region "ButtonAnnulla_Click"

    ''' <summary>
    ''' The result is set to False here because ButtonOK never resets it. Closing makes the entry
    ''' point's ShowDialog return.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno_internal = False
        Me.Close()
    End Sub

#End Region

#Region "ButtonOK_Click"

    ''' <summary>
    ''' Chooses the write from three things: whether SIDDocumento_internal is GUID_NULLO (new or
    ''' existing), whether IsLink_internal is True (link or browsed file), and the window kind. New
    ''' database documents go to the CreaOModifica procedures with the SID still GUID_NULLO.
    ''' Existing links are renamed through ModificaNome, and existing documents with a browsed file
    ''' are sent to CreaOModifica again with the new bytes. After each Select, SwErrore False closes
    ''' the form with True; otherwise the procedure's error text is shown and the dialog stays open.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim FileSorgente As FileStream
        Dim SwErrore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim ListaCampiByteBinary As IO.MemoryStream
        Dim JN As Long
        Dim SwErroreApertura As Boolean = False
        Dim NomeDocumento As String = ""

        ' Disabilita il pulsante di OK in modo tale da evitare che l'utente possa premerlo
        ' due volte.

        ButtonOK.Enabled = False
        ' Changing the cursor and calling DoEvents let the window repaint the disabled button
        ' before a write that can take a while starts.
        Me.Cursor = Cursors.AppStarting
        Application.DoEvents()

        ' Collects the bytes to store. For links nothing is written into it, so links are sent
        ' with an empty content array.
        ListaCampiByteBinary = New IO.MemoryStream
        NomeDocumento = TextBoxNomeDocumento.Text.Trim()

        ' The outer test splits new documents from existing ones. Inside each half,
        ' IsLink_internal splits links from browsed files.
        If SIDDocumento_internal = ModuloFunzioni.GUID_NULLO Then

            ' For a new document IsLink_internal is still True unless ButtonSfoglia ran, so a
            ' typed name is stored as a link with no contents.
            If IsLink_internal = True Then
                ' Closing a MemoryStream does not prevent ToArray, which still returns its
                ' contents, here an empty array. The later ToArray calls in this branch therefore
                ' work.
                ListaCampiByteBinary.Close()
                Select Case TipoFinestra_internal
                    Case TipoFinestraDocumenti.CACHE_OGGETTI

                        Dim ScritturaEseguita As DialogResult = DialogResult.Yes

                        ' Cerca in cache se il documento specificato è già presente. 

                        SIDDocumento_internal = Guid.NewGuid()
                        ' For the object cache the new entry needs its own SID before the object
                        ' is built, because entries are looked up and removed by SID. Assigning it
                        ' also makes SIDDocumento_internal non-null for the rest of this form's
                        ' life. The object gets the link flag, the SID, the name, the current
                        ' Windows identity name, the current time and the empty stream.
                        Dim Oggetto As New OggettoDocumento(IsLink_internal, SIDDocumento_internal, NomeDocumento, System.Security.Principal.WindowsIdentity.GetCurrent().Name, DateTime.Now, ListaCampiByteBinary)
                        Dim RigaDaCancellare As OggettoDocumento

                        ' Names are compared trimmed and upper-cased, so "Report.PDF" and "
                        ' report.pdf" match. A Yes removes that entry by its SID and leaves the
                        ' loop at once, so enumeration does not continue over a list
                        ' RimuoviDocumento may have changed. A No keeps scanning, and each further
                        ' match asks again.
                        For Each RigaDaCancellare In Me.CacheOggettiDocumento_internal.ListaDocumenti
                            If RigaDaCancellare.NomeDocumento.Trim.ToUpper = NomeDocumento.Trim.ToUpper Then
                                ScritturaEseguita = MsgBox(My.Resources.Il_documento_è_già_presente & ". " & My.Resources.Vuoi_sovrascriverlo, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
                                If ScritturaEseguita = Windows.Forms.DialogResult.Yes Then
                                    Me.CacheOggettiDocumento_internal.RimuoviDocumento(RigaDaCancellare.SIDDocumento)
                                    Exit For
                                End If
                            End If
                        Next

                        ' The flag starts at Yes, so the object is added when no duplicate exists
                        ' or when the last answer was Yes. Either way SwErrore stays False, so the
                        ' form closes and returns True.
                        If ScritturaEseguita = Windows.Forms.DialogResult.Yes Then
                            CacheOggettiDocumento_internal.AggiungiDocumento(Oggetto)
                        End If

                    Case TipoFinestraDocumenti.CACHE_XML
                        ' For a new link in the XML cache only this message appears. SwErrore
                        ' stays False, so the dialog still closes and returns True with the XML
                        ' unchanged.
                        MsgBox(My.Resources.La_funzione_sarà_disponibile_in_una_versione_futura_dell_applicazione, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)

                    Case TipoFinestraDocumenti.TIPO_MODELLO_HARDWARE
                        ' The third argument is False in every create and rename call in this
                        ' handler. The Boolean just before the byte array follows the branch: True
                        ' in the link branch, False in the file branches.
                        LogiXSP_internal.SPDocumentoModelloHardwareCreaOModifica(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDTipoHardware_internal, _
                            SIDProduttoreHardware_internal, _
                            SIDModelloHardware_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento, _
                            True, _
                            ListaCampiByteBinary.ToArray())
                        ' Each database case copies ErroreProcedura right after its call. That
                        ' flag alone decides, after the Select, whether the form closes or shows
                        ' DescrizioneErrore.
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_HARDWARE
                        LogiXSP_internal.SPDocumentoHardwareCreaOModifica(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDHardware_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento, _
                            True, _
                            ListaCampiByteBinary.ToArray())

                        SwErrore = LogiXSP_internal.ErroreProcedura

                    ' Call documents need a work-info entry first. If that dialog does not return
                    ' True, the procedure is skipped, SwErrore stays False, and the code after the
                    ' Select still closes the form with True.
                    Case TipoFinestraDocumenti.TIPO_CHIAMATA

                        ' Apre uno SHOWDIALOG di workinfo. Se l'utente preme su OK significa che può
                        ' proseguire. Viceversa se l'utente non preme su OK viene annullata 
                        ' ogni operazione.

                        Dim FormWorkInfo As New FormInserimentoWorkinfo350
                        Dim Workinfomemo As String = ""
                        Dim Workinfoattach As Boolean = False

                        ' Workinfomemo and Workinfoattach are handed to ShowDialogConDati and then
                        ' passed, as they are after it returns, to the call procedure together
                        ' with the document.
                        If FormWorkInfo.ShowDialogConDati(Workinfomemo, Workinfoattach, False) = True Then

                            ' Siccome in alcune operazioni e su alcuni sistemi possono avere 
                            ' tempi di sospensione dell'interfaccia eccessivi(creazione di 
                            ' chiamate con molti allegati) è stato preferito utilizzare un 
                            ' alert per indicare che stiamo aspettando il risultato della 
                            ' procedura.

                            Me.Cursor = Cursors.WaitCursor
                            Application.DoEvents()

                            ' Calls are the only kind written through
                            ' EseguiProcessoAScalare_SPDocumentoChiamataCreaOModifica_ASYNC rather
                            ' than a plain CreaOModifica procedure. ErroreProcedura is read as
                            ' soon as it returns.
                            LogiXSP_internal.EseguiProcessoAScalare_SPDocumentoChiamataCreaOModifica_ASYNC(NomeServer_internal, _
                                NomeDataBase_internal, _
                                SIDOrganizzazione_internal, _
                                SIDTipoChiamata_internal, _
                                AnnoRiferimento_internal, _
                                NumeroChiamata_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                True, _
                                ListaCampiByteBinary.ToArray(), _
                                Workinfomemo, _
                                Workinfoattach)

                            ' Ripristina la freccetta del mouse..
                            Me.Cursor = Cursors.Default

                            SwErrore = LogiXSP_internal.ErroreProcedura

                        End If

                    Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD
                        LogiXSP_internal.SPDocumentoServizioEnterpriseCreaOModifica(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDGruppoDiServizi_internal, _
                            SIDServizioEnterprise_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento, _
                            True, _
                            ListaCampiByteBinary.ToArray())
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_PUBBLICI
                        LogiXSP_internal.SPDocumentoPubblicoServizioEnterpriseCreaOModifica(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDGruppoDiServizi_internal, _
                            SIDServizioEnterprise_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento, _
                            True, _
                            ListaCampiByteBinary.ToArray())
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_POSTAZIONE
                        LogiXSP_internal.SPDocumentoPostazioneCreaOModifica(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDPostazione_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento, _
                            True, _
                            ListaCampiByteBinary.ToArray())
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    ' Both contract entry points end up here. With the 302 entry point,
                    ' SIDFornitore_internal is whatever the field held, because that entry point
                    ' never assigns it.
                    Case TipoFinestraDocumenti.TIPO_CONTRATTO
                        LogiXSP_internal.SPDocumentoContrattoCreaOModifica(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDFornitore_internal, _
                            SIDContratto_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento, _
                            True, _
                            ListaCampiByteBinary.ToArray())
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_PROBLEMA1
                        LogiXSP_internal.SPDocumentoTipoProblema1CreaOModifica(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDTipoProblema1_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento, _
                            True, _
                            ListaCampiByteBinary.ToArray())
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_PROBLEMA2
                        LogiXSP_internal.SPDocumentoTipoProblema2CreaOModifica(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDTipoProblema1_internal, _
                            SIDTipoProblema2_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento, _
                            True, _
                            ListaCampiByteBinary.ToArray())
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_PROBLEMA3
                        LogiXSP_internal.SPDocumentoTipoProblema3CreaOModifica(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDTipoProblema1_internal, _
                            SIDTipoProblema2_internal, _
                            SIDTipoProblema3_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento, _
                            True, _
                            ListaCampiByteBinary.ToArray())
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_FORNITORE
                        LogiXSP_internal.SPDocumentoFornitoreCreaOModifica(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDFornitore_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento, _
                            True, _
                            ListaCampiByteBinary.ToArray())
                        SwErrore = LogiXSP_internal.ErroreProcedura


                    Case TipoFinestraDocumenti.TIPO_ORGANIZZAZIONE
                        LogiXSP_internal.SPDocumentoOrganizzazioneCreaOModifica(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento, _
                            True, _
                            ListaCampiByteBinary.ToArray())
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_AREA
                        LogiXSP_internal.SPDocumentoAreaCreaOModifica(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDArea_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento, _
                            True, _
                            ListaCampiByteBinary.ToArray())
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_SITO
                        LogiXSP_internal.SPDocumentoSitoCreaOModifica(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDSito_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento, _
                            True, _
                            ListaCampiByteBinary.ToArray())
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_BUILDING
                        LogiXSP_internal.SPDocumentoBuildingCreaOModifica(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDBuilding_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento, _
                            True, _
                            ListaCampiByteBinary.ToArray())
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_PIANO
                        LogiXSP_internal.SPDocumentoPianoCreaOModifica(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDPiano_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento, _
                            True, _
                            ListaCampiByteBinary.ToArray())
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_ROOM
                        LogiXSP_internal.SPDocumentoRoomCreaOModifica(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDRoom_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento, _
                            True, _
                            ListaCampiByteBinary.ToArray())
                        SwErrore = LogiXSP_internal.ErroreProcedura

                End Select

                ' The close-or-report rule shared by all four branches. For the cache kinds no
                ' procedure runs and SwErrore cannot become True, so they always close with True.
                If SwErrore = False Then
                    ValoreRitorno_internal = True
                    Me.Close()
                Else
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End If

            Else  'CASE CHE IsLink = False, per cui dobbiamo andare a leggere il documento

                ' If the file cannot be opened, the exception text is shown and the write is
                ' skipped. The dialog stays open and OK is enabled again at the end, so the user
                ' can retry.
                Try
                    FileSorgente = New FileStream(PercorsoDocumento_internal, FileMode.Open, FileAccess.Read)
                Catch ex As Exception
                    SwErroreApertura = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End Try

                If SwErroreApertura = False Then
                    ' The file is copied one byte at a time. A file of n bytes takes n iterations,
                    ' from 0 to n - 1, and an empty file takes none, leaving an empty array.
                    For JN = 0 To FileSorgente.Length - 1
                        ListaCampiByteBinary.WriteByte(FileSorgente.ReadByte)
                    Next
                    ' The memory stream is closed before the ToArray calls below. ToArray still
                    ' returns the copied bytes after Close.
                    ListaCampiByteBinary.Close()
                    FileSorgente.Close()

                    Select Case TipoFinestra_internal
                        Case TipoFinestraDocumenti.CACHE_OGGETTI
                            Dim ScritturaEseguita As DialogResult = DialogResult.Yes

                            ' Cerca in cache se il documento specificato è già presente. 

                            SIDDocumento_internal = Guid.NewGuid()
                            ' As in the link branch, the new cache entry gets a fresh SID first.
                            ' The object is built around the closed stream that holds the copied
                            ' bytes, and the duplicate check below works the same way.
                            Dim Oggetto As New OggettoDocumento(IsLink_internal, SIDDocumento_internal, NomeDocumento, System.Security.Principal.WindowsIdentity.GetCurrent().Name, DateTime.Now, ListaCampiByteBinary)

                            For Each RigaDaCancellare As OggettoDocumento In Me.CacheOggettiDocumento_internal.ListaDocumenti

                                If UCase(Trim(RigaDaCancellare.NomeDocumento)).ToString = UCase(Trim(NomeDocumento)) Then
                                    ScritturaEseguita = MsgBox(My.Resources.Il_documento_è_già_presente & ". " & My.Resources.Vuoi_sovrascriverlo, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
                                    If ScritturaEseguita = Windows.Forms.DialogResult.Yes Then
                                        Me.CacheOggettiDocumento_internal.RimuoviDocumento(RigaDaCancellare.SIDDocumento)
                                        Exit For
                                    End If
                                End If
                            Next

                            If ScritturaEseguita = Windows.Forms.DialogResult.Yes Then
                                Me.CacheOggettiDocumento_internal.AggiungiDocumento(Oggetto)
                            End If

                        Case TipoFinestraDocumenti.CACHE_XML
                            Dim DoppioDocumento As DialogResult
                            Dim RigaDaCancellare As XElement
                            Dim ScrittoreXML As XElement

                            ' Cerca in cache se il documento specificato è già presente. 

                            DoppioDocumento = Windows.Forms.DialogResult.Yes

                            SIDDocumento_internal = Guid.NewGuid()
                            ' The Document element holds the SID, IsLink 0, the name, the Windows
                            ' identity name and the time as attributes, and the file bytes as
                            ' text. ByteToString writes that text in lowercase hex, so bytes 0A FF
                            ' become "0aff". VisualizzaOSalvaDocumentoPrelevatoDaCacheXML turns it
                            ' back into bytes with StringToBinary.
                            ScrittoreXML = New XElement("Document", New XAttribute("SIDDocumento", SIDDocumento_internal), _
                                                                    New XAttribute("IsLink", 0), _
                                                                    New XAttribute("DocumentName", NomeDocumento), _
                                                                    New XAttribute("Operatore", System.Security.Principal.WindowsIdentity.GetCurrent().Name), _
                                                                    New XAttribute("DataModifica", DateTime.Now), _
                                                                    ByteToString(ListaCampiByteBinary.ToArray()))

                            ' Unlike the object-cache loop, this one has no Exit For. Each
                            ' Document element with the same trimmed, upper-cased name asks its
                            ' own question, and each Yes removes that element. Whether the new
                            ' element is added depends only on the last answer given.
                            For Each RigaDaCancellare In CacheDocumentiXML_internal.Elements()

                                If UCase(Trim(CStr(RigaDaCancellare.Attribute("DocumentName")))).ToString = UCase(Trim(NomeDocumento)) Then
                                    DoppioDocumento = MsgBox(My.Resources.Il_documento_è_già_presente & ". " & _
                                                             My.Resources.Vuoi_sovrascriverlo, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
                                    If DoppioDocumento = Windows.Forms.DialogResult.Yes Then
                                        RigaDaCancellare.Remove()
                                    End If
                                End If
                            Next

                            If DoppioDocumento = Windows.Forms.DialogResult.Yes Then
                                CacheDocumentiXML_internal.Add(ScrittoreXML)
                            End If

                        ' From here the database cases repeat the new-link calls with two
                        ' differences: the Boolean before the bytes is False, and the array holds
                        ' the file read above.
                        Case TipoFinestraDocumenti.TIPO_MODELLO_HARDWARE
                            LogiXSP_internal.SPDocumentoModelloHardwareCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDTipoHardware_internal, _
                                SIDProduttoreHardware_internal, _
                                SIDModelloHardware_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_HARDWARE
                            LogiXSP_internal.SPDocumentoHardwareCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDHardware_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        ' Same work-info gate as in the link branch. Here the wait cursor is not
                        ' reset inside the case; it stays until the common reset at the end of the
                        ' handler.
                        Case TipoFinestraDocumenti.TIPO_CHIAMATA

                            ' Apre uno SHOWDIALOG di workinfo. Se l'utente preme su OK significa che può
                            ' proseguire. Viceversa se l'utente non preme su OK viene annullata 
                            ' ogni operazione.

                            Dim FormWorkInfo As New FormInserimentoWorkinfo350
                            Dim Workinfomemo As String = ""
                            Dim Workinfoattach As Boolean = False

                            If FormWorkInfo.ShowDialogConDati(Workinfomemo, Workinfoattach, False) = True Then

                                Me.Cursor = Cursors.WaitCursor
                                Application.DoEvents()

                                LogiXSP_internal.EseguiProcessoAScalare_SPDocumentoChiamataCreaOModifica_ASYNC(NomeServer_internal, _
                                    NomeDataBase_internal, _
                                    SIDOrganizzazione_internal, _
                                    SIDTipoChiamata_internal, _
                                    AnnoRiferimento_internal, _
                                    NumeroChiamata_internal, _
                                    SIDDocumento_internal, _
                                    NomeDocumento, _
                                    False, _
                                    ListaCampiByteBinary.ToArray(), _
                                    Workinfomemo, _
                                    Workinfoattach)

                                Application.DoEvents()

                                SwErrore = LogiXSP_internal.ErroreProcedura

                            End If

                        Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD
                            LogiXSP_internal.SPDocumentoServizioEnterpriseCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDGruppoDiServizi_internal, _
                                SIDServizioEnterprise_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_PUBBLICI
                            LogiXSP_internal.SPDocumentoPubblicoServizioEnterpriseCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDGruppoDiServizi_internal, _
                                SIDServizioEnterprise_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_POSTAZIONE
                            LogiXSP_internal.SPDocumentoPostazioneCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDPostazione_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_CONTRATTO
                            LogiXSP_internal.SPDocumentoContrattoCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDFornitore_internal, _
                                SIDContratto_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_PROBLEMA1
                            LogiXSP_internal.SPDocumentoTipoProblema1CreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDTipoProblema1_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_PROBLEMA2
                            LogiXSP_internal.SPDocumentoTipoProblema2CreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDTipoProblema1_internal, _
                                SIDTipoProblema2_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_PROBLEMA3
                            LogiXSP_internal.SPDocumentoTipoProblema3CreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDTipoProblema1_internal, _
                                SIDTipoProblema2_internal, _
                                SIDTipoProblema3_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_FORNITORE
                            LogiXSP_internal.SPDocumentoFornitoreCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDFornitore_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura


                        Case TipoFinestraDocumenti.TIPO_ORGANIZZAZIONE
                            LogiXSP_internal.SPDocumentoOrganizzazioneCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_AREA
                            LogiXSP_internal.SPDocumentoAreaCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDArea_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_SITO
                            LogiXSP_internal.SPDocumentoSitoCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDSito_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_BUILDING
                            LogiXSP_internal.SPDocumentoBuildingCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDBuilding_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_PIANO
                            LogiXSP_internal.SPDocumentoPianoCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDPiano_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_ROOM
                            LogiXSP_internal.SPDocumentoRoomCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDRoom_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                    End Select

                    ' Same rule as in the link branch. For the cache kinds SwErrore cannot be
                    ' True, so they always close with True, even after a No to the overwrite
                    ' question.
                    If SwErrore = False Then
                        ValoreRitorno_internal = True
                        Me.Close()
                    Else
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    End If
                End If
            End If
        Else

            ' IL DISCORSO VA DIVISO NEL CASO IN CUI IL DOCUMENTO SIA UN LINK, NEL CASO IN CUI SIA
            ' UN FILE, PER CUI VA PRELEVATO.

            If IsLink_internal = True Then

                ' An existing document with no new file. Database kinds only rename it, through
                ' ModificaNome procedures that take the keys and the new name but no contents. The
                ' object cache rebuilds the entry with the same SID and an empty stream. CACHE_XML
                ' has no case here, so the dialog closes with True and nothing changes.
                Select Case TipoFinestra_internal
                    Case TipoFinestraDocumenti.CACHE_OGGETTI
                        Dim RigaDaCancellare As OggettoDocumento
                        Dim ScritturaEseguita As DialogResult = DialogResult.Yes

                        ' Cerca in cache se il documento specificato è già presente. 

                        Dim Oggetto As New OggettoDocumento(IsLink_internal, SIDDocumento_internal, NomeDocumento, System.Security.Principal.WindowsIdentity.GetCurrent().Name, DateTime.Now, ListaCampiByteBinary)

                        ' The entry being edited is itself in the list, so an unchanged name
                        ' matches it and the user is asked to overwrite. A Yes removes it by its
                        ' own SID, and the rebuilt object is added in its place. If the new name
                        ' matches no entry, nothing is removed before AggiungiDocumento runs.
                        For Each RigaDaCancellare In CacheOggettiDocumento_internal.ListaDocumenti

                            If UCase(Trim(RigaDaCancellare.NomeDocumento)).ToString = UCase(Trim(NomeDocumento)) Then
                                ScritturaEseguita = MsgBox(My.Resources.Il_documento_è_già_presente & ". " & My.Resources.Vuoi_sovrascriverlo, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
                                If ScritturaEseguita = Windows.Forms.DialogResult.Yes Then
                                    CacheOggettiDocumento_internal.RimuoviDocumento(RigaDaCancellare.SIDDocumento)
                                    Exit For
                                End If
                            End If
                        Next

                        If ScritturaEseguita = Windows.Forms.DialogResult.Yes Then
                            CacheOggettiDocumento_internal.AggiungiDocumento(Oggetto)
                        End If

                    Case TipoFinestraDocumenti.TIPO_MODELLO_HARDWARE
                        LogiXSP_internal.SPDocumentoModelloHardwareModificaNome(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDTipoHardware_internal, _
                            SIDProduttoreHardware_internal, _
                            SIDModelloHardware_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento)
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_HARDWARE
                        LogiXSP_internal.SPDocumentoHardwareModificaNome(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDHardware_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento)
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    ' Renaming a call document goes straight to SPDocumentoChiamataModificaNome,
                    ' with no work-info dialog, unlike creating or replacing one.
                    Case TipoFinestraDocumenti.TIPO_CHIAMATA
                        LogiXSP_internal.SPDocumentoChiamataModificaNome(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDTipoChiamata_internal, _
                            AnnoRiferimento_internal, _
                            NumeroChiamata_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento)
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD
                        LogiXSP_internal.SPDocumentoServizioEnterpriseModificaNome(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDGruppoDiServizi_internal, _
                            SIDServizioEnterprise_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento)
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_PUBBLICI
                        LogiXSP_internal.SPDocumentoPubblicoServizioEnterpriseModificaNome(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDGruppoDiServizi_internal, _
                            SIDServizioEnterprise_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento)
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_POSTAZIONE
                        LogiXSP_internal.SPDocumentoPostazioneModificaNome(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDPostazione_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento)
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_CONTRATTO
                        LogiXSP_internal.SPDocumentoContrattoModificaNome(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDFornitore_internal, _
                            SIDContratto_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento)
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_PROBLEMA1
                        LogiXSP_internal.SPDocumentoTipoProblema1ModificaNome(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDTipoProblema1_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento)
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_PROBLEMA2
                        LogiXSP_internal.SPDocumentoTipoProblema2ModificaNome(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDTipoProblema1_internal, _
                            SIDTipoProblema2_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento)
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_PROBLEMA3
                        LogiXSP_internal.SPDocumentoTipoProblema3ModificaNome(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDTipoProblema1_internal, _
                            SIDTipoProblema2_internal, _
                            SIDTipoProblema3_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento)
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_FORNITORE
                        LogiXSP_internal.SPDocumentoFornitoreModificaNome(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDFornitore_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento)
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_ORGANIZZAZIONE
                        LogiXSP_internal.SPDocumentoOrganizzazioneModificaNome(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento)
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_AREA
                        LogiXSP_internal.SPDocumentoAreaModificaNome(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDArea_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento)
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_SITO
                        LogiXSP_internal.SPDocumentoSitoModificaNome(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDSito_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento)
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_BUILDING
                        LogiXSP_internal.SPDocumentoBuildingModificaNome(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDBuilding_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento)
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_PIANO
                        LogiXSP_internal.SPDocumentoPianoModificaNome(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDPiano_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento)
                        SwErrore = LogiXSP_internal.ErroreProcedura

                    Case TipoFinestraDocumenti.TIPO_ROOM
                        LogiXSP_internal.SPDocumentoRoomModificaNome(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDRoom_internal, _
                            SIDDocumento_internal, _
                            NomeDocumento)
                        SwErrore = LogiXSP_internal.ErroreProcedura

                End Select

                If SwErrore = False Then
                    ValoreRitorno_internal = True
                    Me.Close()
                Else
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End If

            Else  'CASE CHE IsLink = False, per cui dobbiamo andare a leggere il documento

                ' IsLink_internal becomes False only in ButtonSfoglia, which also stores the path,
                ' so this branch normally has a file to read. The existing SID is passed again
                ' with the new bytes and name.
                If Trim(PercorsoDocumento_internal) <> "" Then
                    FileSorgente = New FileStream(PercorsoDocumento_internal, FileMode.Open)

                    For JN = 0 To FileSorgente.Length - 1
                        ListaCampiByteBinary.WriteByte(FileSorgente.ReadByte)
                    Next

                    ListaCampiByteBinary.Close()
                    FileSorgente.Close()

                    ' There is no CACHE_XML case in this Select. Replacing the file of an existing
                    ' XML-cache document writes nothing, and the dialog closes with True.
                    Select Case TipoFinestra_internal
                        Case TipoFinestraDocumenti.CACHE_OGGETTI

                            Dim ScritturaEseguita As DialogResult = DialogResult.Yes

                            ' Cerca in cache se il documento specificato è già presente. 

                            Dim Oggetto As New OggettoDocumento(IsLink_internal, SIDDocumento_internal, NomeDocumento, System.Security.Principal.WindowsIdentity.GetCurrent().Name, DateTime.Now, ListaCampiByteBinary)

                            ' Same case-insensitive name check as for new entries. The rebuilt
                            ' object keeps the existing SID and carries the newly read bytes in
                            ' the closed stream.
                            For Each RigaDaCancellare As OggettoDocumento In CacheOggettiDocumento_internal.ListaDocumenti

                                If UCase(Trim(RigaDaCancellare.NomeDocumento)).ToString = UCase(Trim(NomeDocumento)) Then
                                    ScritturaEseguita = MsgBox(My.Resources.Il_documento_è_già_presente & ". " & _
                                                                  My.Resources.Vuoi_sovrascriverlo, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
                                    If ScritturaEseguita = Windows.Forms.DialogResult.Yes Then
                                        CacheOggettiDocumento_internal.RimuoviDocumento(RigaDaCancellare.SIDDocumento)
                                        Exit For
                                    End If
                                End If
                            Next

                            If ScritturaEseguita = Windows.Forms.DialogResult.Yes Then
                                CacheOggettiDocumento_internal.AggiungiDocumento(Oggetto)
                            End If

                        Case TipoFinestraDocumenti.TIPO_MODELLO_HARDWARE
                            LogiXSP_internal.SPDocumentoModelloHardwareCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDTipoHardware_internal, _
                                SIDProduttoreHardware_internal, _
                                SIDModelloHardware_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_HARDWARE
                            LogiXSP_internal.SPDocumentoHardwareCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDHardware_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_CHIAMATA

                            ' Apre uno SHOWDIALOG di workinfo. Se l'utente preme su OK significa che può
                            ' proseguire. Viceversa se l'utente non preme su OK viene annullata 
                            ' ogni operazione.

                            Dim FormWorkInfo As New FormInserimentoWorkinfo350
                            Dim Workinfomemo As String = ""
                            Dim Workinfoattach As Boolean = False

                            If FormWorkInfo.ShowDialogConDati(Workinfomemo, Workinfoattach, False) = True Then

                                Me.Cursor = Cursors.WaitCursor
                                Application.DoEvents()
                                ' As in the other branches, the call write waits for the work-info
                                ' dialog. The cursor goes back to default right after the call,
                                ' before ErroreProcedura is read.
                                LogiXSP_internal.EseguiProcessoAScalare_SPDocumentoChiamataCreaOModifica_ASYNC(NomeServer_internal, _
                                    NomeDataBase_internal, _
                                    SIDOrganizzazione_internal, _
                                    SIDTipoChiamata_internal, _
                                    AnnoRiferimento_internal, _
                                    NumeroChiamata_internal, _
                                    SIDDocumento_internal, _
                                    NomeDocumento, _
                                    False, _
                                    ListaCampiByteBinary.ToArray(), _
                                    Workinfomemo, _
                                    Workinfoattach)
                                Me.Cursor = Cursors.Default


                                SwErrore = LogiXSP_internal.ErroreProcedura

                            End If

                        Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD
                            LogiXSP_internal.SPDocumentoServizioEnterpriseCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDGruppoDiServizi_internal, _
                                SIDServizioEnterprise_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_PUBBLICI
                            LogiXSP_internal.SPDocumentoPubblicoServizioEnterpriseCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDGruppoDiServizi_internal, _
                                SIDServizioEnterprise_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_POSTAZIONE
                            LogiXSP_internal.SPDocumentoPostazioneCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDPostazione_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_CONTRATTO
                            LogiXSP_internal.SPDocumentoContrattoCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDFornitore_internal, _
                                SIDContratto_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_PROBLEMA1
                            LogiXSP_internal.SPDocumentoTipoProblema1CreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDTipoProblema1_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_PROBLEMA2
                            LogiXSP_internal.SPDocumentoTipoProblema2CreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDTipoProblema1_internal, _
                                SIDTipoProblema2_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_PROBLEMA3
                            LogiXSP_internal.SPDocumentoTipoProblema3CreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDTipoProblema1_internal, _
                                SIDTipoProblema2_internal, _
                                SIDTipoProblema3_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_FORNITORE
                            LogiXSP_internal.SPDocumentoFornitoreCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDFornitore_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_ORGANIZZAZIONE
                            LogiXSP_internal.SPDocumentoOrganizzazioneCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_AREA
                            LogiXSP_internal.SPDocumentoAreaCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDArea_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_SITO
                            LogiXSP_internal.SPDocumentoSitoCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDSito_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_BUILDING
                            LogiXSP_internal.SPDocumentoBuildingCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDBuilding_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_PIANO
                            LogiXSP_internal.SPDocumentoPianoCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDPiano_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_ROOM
                            LogiXSP_internal.SPDocumentoRoomCreaOModifica(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDRoom_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento, _
                                False, _
                                ListaCampiByteBinary.ToArray())
                            SwErrore = LogiXSP_internal.ErroreProcedura

                    End Select

                    If SwErrore = False Then
                        ValoreRitorno_internal = True
                        Me.Close()
                    Else
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    End If

                Else

                    ' With a blank path only the name is updated, through the same ModificaNome
                    ' calls as the link branch. No cache kind is handled here, so for the caches
                    ' the form closes with True and nothing changes.
                    Select Case TipoFinestra_internal

                        Case TipoFinestraDocumenti.TIPO_MODELLO_HARDWARE
                            LogiXSP_internal.SPDocumentoModelloHardwareModificaNome(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDTipoHardware_internal, _
                                SIDProduttoreHardware_internal, _
                                SIDModelloHardware_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento)
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_HARDWARE
                            LogiXSP_internal.SPDocumentoHardwareModificaNome(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDHardware_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento)
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_CHIAMATA
                            LogiXSP_internal.SPDocumentoChiamataModificaNome(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDTipoChiamata_internal, _
                                AnnoRiferimento_internal, _
                                NumeroChiamata_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento)
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD
                            LogiXSP_internal.SPDocumentoServizioEnterpriseModificaNome(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDGruppoDiServizi_internal, _
                                SIDServizioEnterprise_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento)
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_PUBBLICI
                            LogiXSP_internal.SPDocumentoPubblicoServizioEnterpriseModificaNome(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDGruppoDiServizi_internal, _
                                SIDServizioEnterprise_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento)
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_POSTAZIONE
                            LogiXSP_internal.SPDocumentoPostazioneModificaNome(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDPostazione_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento)
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_CONTRATTO
                            LogiXSP_internal.SPDocumentoContrattoModificaNome(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDFornitore_internal, _
                                SIDContratto_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento)
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_PROBLEMA1
                            LogiXSP_internal.SPDocumentoTipoProblema1ModificaNome(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDTipoProblema1_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento)
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_PROBLEMA2
                            LogiXSP_internal.SPDocumentoTipoProblema2ModificaNome(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDTipoProblema1_internal, _
                                SIDTipoProblema2_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento)
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_PROBLEMA3
                            LogiXSP_internal.SPDocumentoTipoProblema3ModificaNome(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDTipoProblema1_internal, _
                                SIDTipoProblema2_internal, _
                                SIDTipoProblema3_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento)
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_FORNITORE
                            LogiXSP_internal.SPDocumentoFornitoreModificaNome(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDFornitore_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento)
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_ORGANIZZAZIONE
                            LogiXSP_internal.SPDocumentoOrganizzazioneModificaNome(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento)
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_AREA
                            LogiXSP_internal.SPDocumentoAreaModificaNome(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDArea_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento)
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_SITO
                            LogiXSP_internal.SPDocumentoSitoModificaNome(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDSito_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento)
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_BUILDING
                            LogiXSP_internal.SPDocumentoBuildingModificaNome(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDBuilding_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento)
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_PIANO
                            LogiXSP_internal.SPDocumentoPianoModificaNome(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDPiano_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento)
                            SwErrore = LogiXSP_internal.ErroreProcedura

                        Case TipoFinestraDocumenti.TIPO_ROOM
                            LogiXSP_internal.SPDocumentoRoomModificaNome(NomeServer_internal, _
                                NomeDataBase_internal, _
                                False, _
                                SIDOrganizzazione_internal, _
                                SIDRoom_internal, _
                                SIDDocumento_internal, _
                                NomeDocumento)
                            SwErrore = LogiXSP_internal.ErroreProcedura

                    End Select

                    If SwErrore = False Then
                        ValoreRitorno_internal = True
                        Me.Close()
                    Else
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    End If

                End If

            End If

        End If

        ' Il cursore è ripristinato così com'era.

        Me.Cursor = Cursors.Default
        ' OK is enabled again on every path, including after Close. A dialog kept open by a
        ' procedure error or a failed file open can therefore be retried.
        ButtonOK.Enabled = True

    End Sub

#End Region

#Region "DocumentoEsistente"

    ''' <summary>
    ''' Looks up a document by name in Documenti, ignoring case, on the stored server and database.
    ''' The form must therefore have been initialised by an entry point first. It returns the
    ''' SIDDocumento of the first matching row, and any connection or query error is shown in a
    ''' message box.
    ''' </summary>
    Public Function DocumentoEsistente(ByVal NomeDocumento As String) As Guid

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim IstruzioneSQL As String = ""
        ' Returned unchanged when no row matches or when any step fails, so the result alone does
        ' not separate a missing name from a database error.
        Dim SIDDocumento As Guid = New Guid("00000000-0000-0000-0000-000000000000")

        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try

        If SwErrore = False Then
            IstruzioneSQL = "Select SIDDocumento"
            IstruzioneSQL = IstruzioneSQL & " from Documenti"
            ' The column is upper-cased by the server and the argument by UCase. Because the value
            ' goes in as a parameter, a name containing quotes is matched as plain text.
            IstruzioneSQL = IstruzioneSQL & " where upper(NomeDocumento) = @NomeDocumento"

            Comando = New SqlCommand(IstruzioneSQL, Connessione)
            ' UCase of Nothing returns an empty string, and If() also turns a Nothing into an
            ' empty string. The parameter therefore always has a string value.
            Comando.Parameters.AddWithValue("@NomeDocumento", If(UCase(NomeDocumento), ""))
            Try
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                DescrizioneErrore = ex.Message()
            End Try

            If SwErrore = False Then
                With Reader
                    ' Only the first matching row is read. Several documents with the same
                    ' upper-cased name yield whichever row the server returns first.
                    If .HasRows = True Then
                        .Read()
                        SIDDocumento = .GetGuid(0)
                    End If
                    .Close()
                End With
            Else
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If
            Connessione.Close()

        Else
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Return SIDDocumento

    End Function

#End Region

#Region "ButtonHelp_Click"

    ''' <summary>
    ''' Opens the topic Help35.TPDocumenti in the file Help35.HelpFile, through a ModuliComuni
    ''' instance built with 30 as its constructor argument.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        'Apre la maschera di Help

        Dim HelpFileLink As New Help35
        Dim ModuloComune As New LanleRix.ModuliComuni.ModuliComuni(30)

        ModuloComune.ShowHelp(Me, HelpFileLink.HelpFile, CStr(HelpNavigator.Topic), HelpFileLink.TPDocumenti)

    End Sub

#End Region

#Region "ButtonSfoglia_Click"

    ''' <summary>
    ''' The only place a file becomes the pending document. It switches IsLink_internal to False and
    ''' keeps the full path for ButtonOK and ButtonApriFile. It shows only the file name and locks
    ''' the box, so the stored name matches the file. Cancelling the dialog changes nothing.
    ''' </summary>
    Private Sub ButtonSfoglia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfoglia.Click

        Dim OpenFileDialog As New OpenFileDialog

        OpenFileDialog.Filter = My.Resources.Tutti_i_file & " (*.*)|*.*"
        OpenFileDialog.FilterIndex = 1
        OpenFileDialog.RestoreDirectory = True
        ' CheckFileExists makes the dialog refuse names of files that do not exist, so the path
        ' handed to ButtonOK names an existing file at the moment of choosing.
        OpenFileDialog.CheckFileExists = True
        If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            IsLink_internal = False
            PercorsoDocumento_internal = OpenFileDialog.FileName
            TextBoxNomeDocumento.Text = NomeFile(PercorsoDocumento_internal)
            TextBoxNomeDocumento.ReadOnly = True
        End If

    End Sub

#End Region

#Region "NomeFile"

    ''' <summary>
    ''' Scans back from the last character to the last backslash and returns everything after it.
    ''' For "C:\dati\report.pdf" (18 characters) the scan stops at position 8, and Right takes 18 -
    ''' 8 = 10 characters, "report.pdf".
    ''' </summary>
    Public Function NomeFile(ByVal Percorso As String) As String
        Dim Lunghezza As Integer 'individua la posizione
        Lunghezza = Len(Percorso) 'del primo "\" da

        Do While Lunghezza > 0 And Mid(Percorso, Lunghezza, 1) <> "\" 'destra a Sinistra
            Lunghezza = Lunghezza - 1
        Loop
        Return Microsoft.VisualBasic.Right(Percorso, CInt(Len(Percorso) - Lunghezza))
    End Function

#End Region

#Region "ButtonSalvaFile_Click"

    ''' <summary>
    ''' Save-as path. The cache kinds read from their cache. Every other kind builds the contents
    ''' query and its two fallbacks from the stored keys at the moment of the click.
    ''' </summary>
    Private Sub ButtonSalvaFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalvaFile.Click

        Select Case TipoFinestra_internal
            Case TipoFinestraDocumenti.CACHE_XML
                VisualizzaOSalvaDocumentoPrelevatoDaCacheXML(True)

            Case TipoFinestraDocumenti.CACHE_OGGETTI
                VisualizzaOSalvaDocumentoPrelevatoDaCacheOggetti(True)

            Case Else
                VisualizzaOSalvaDocumentoPrelevatoDaDatabase(True, ComponiStringaQueryLetturaDocumento(), ComponiStringaQueryFallback1LetturaDocumento(), ComponiStringaQueryFallback2LetturaDocumento())

        End Select

    End Sub

#End Region

#Region "ButtonApriFile_Click"

    ''' <summary>
    ''' Opens the file in place after saving nothing. A file browsed but not yet stored is opened
    ''' from its own path, so after ButtonSfoglia this button shows the new file rather than the
    ''' stored one.
    ''' </summary>
    Private Sub ButtonApriFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApriFile.Click

        ' Nel caso in cui il documento da aprire provenga dal file system viene mandato direttamente lo start 
        ' applicativo.
        If Trim(PercorsoDocumento_internal) <> "" Then
            ' The path is handed to Process.Start, which opens the file with whatever program the
            ' shell links to its type.
            Process.Start(PercorsoDocumento_internal)


        Else

            ' Nel caso in cui il documento provenga dal database o da una cache viene visualizzato
            ' in base al tipo di finestra.
            Select Case TipoFinestra_internal
                Case TipoFinestraDocumenti.CACHE_XML
                    VisualizzaOSalvaDocumentoPrelevatoDaCacheXML(False)

                Case TipoFinestraDocumenti.CACHE_OGGETTI
                    VisualizzaOSalvaDocumentoPrelevatoDaCacheOggetti(False)

                Case Else
                    VisualizzaOSalvaDocumentoPrelevatoDaDatabase(False, ComponiStringaQueryLetturaDocumento(), ComponiStringaQueryFallback1LetturaDocumento(), ComponiStringaQueryFallback2LetturaDocumento())

            End Select

        End If

    End Sub

#End Region

#Region "ButtonApriLink_Click"

    ''' <summary>
    ''' Sends the link text to Process.Start, which lets the shell pick a program for it. A blank
    ''' box does nothing, and any failure shows the exception text instead of leaving the handler.
    ''' </summary>
    Private Sub ButtonApriLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApriLink.Click

        ' Il collegamento viene aperto direttamente con lo start applicativo.
        If Trim(TextBoxNomeDocumento.Text) <> "" Then
            Try
                Process.Start(TextBoxNomeDocumento.Text)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End Try

        End If

    End Sub

#End Region

#Region "VisualizzaOSalvaDocumentoPrelevatoDaDatabase"

    ''' <summary>
    ''' Reads the name and bytes of the current document with the same query-then-fallbacks order as
    ''' CaricaDocumentoDaDatabase, then writes the bytes to a local file. With SwSaveAs False the
    ''' file goes to the Internet cache folder under the stored name's file part and is opened. With
    ''' True the user picks the destination in a save dialog and gets a confirmation.
    ''' </summary>
    Public Sub VisualizzaOSalvaDocumentoPrelevatoDaDatabase(ByVal SwSaveAs As Boolean, ByVal StringaSQL As String, ByVal StringaSQLFallback1 As String, ByVal StringaSQLFallback2 As String)

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim Documento() As Byte
        Dim NomeDocumento As String = ""
        Dim NomeFileLocale As String = ""
        Dim TempoFinestraSalvaPerNascondere As DialogResult
        Dim SaveFileDialogSalva As New SaveFileDialog

        'Carica i dati del documento
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message()
        End Try

        If SwErrore = False Then
            Comando = New SqlCommand(StringaSQL, Connessione)
            Try
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                DescrizioneErrore = ex.Message()
            End Try

            'Se la chiamata alla procedura è fallita ed è stata fornita la Stringa fallback 1, eseguila
            If SwErrore = True Then
                If StringaSQLFallback1.Trim() <> "" Then
                    SwErrore = False
                    Comando = New SqlCommand(StringaSQLFallback1, Connessione)
                    Try
                        Reader = Comando.ExecuteReader()
                    Catch ex As Exception
                        SwErrore = True
                        DescrizioneErrore = ex.Message
                    End Try

                    'Se la chiamata alla procedura è fallita ed è stata fornita la Stringa fallback 2, eseguila
                    If SwErrore = True Then
                        If StringaSQLFallback2.Trim <> "" Then
                            SwErrore = False
                            Comando = New SqlCommand(StringaSQLFallback2, Connessione)
                            Try
                                Reader = Comando.ExecuteReader()
                            Catch ex As Exception
                                SwErrore = True
                                DescrizioneErrore = ex.Message
                            End Try
                        End If
                    End If

                End If
            End If

            If SwErrore = False Then

                With Reader
                    If .HasRows = True Then
                        .Read()
                        NomeDocumento = Trim(.GetString(0))
                        Try
                            ' GetValue returns an Object, and the assignment takes it as a byte
                            ' array. A NULL or non-binary value fails here; the flag skips the
                            ' rest of the block, and no message follows.
                            Documento = .GetValue(1)
                        Catch ex As Exception
                            SwErrore = True
                            DescrizioneErrore = ex.Message()
                        End Try

                        If Not SwErrore Then


                            If Not SwSaveAs Then
                                ' Path.GetFileName drops any folder part of the stored name, so a
                                ' name such as "docs\report.pdf" is written as report.pdf in the
                                ' Internet cache folder. FileMode.Create below overwrites an
                                ' existing file of that name.
                                NomeFileLocale = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.InternetCache), Path.GetFileName(NomeDocumento))
                                ' Setting the result to OK lets the open path share the write code
                                ' with the save path without showing a dialog.
                                TempoFinestraSalvaPerNascondere = DialogResult.OK
                            Else
                                'Prepara la finestra di dialogo per salvataggio come.
                                NomeFileLocale = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                                SaveFileDialogSalva.RestoreDirectory = False
                                SaveFileDialogSalva.FileName = NomeDocumento
                                SaveFileDialogSalva.InitialDirectory = NomeFileLocale
                                ' The dialog's default extension and its single filter both come
                                ' from RecuperaEstensione. For an extension value "pdf" the filter
                                ' text becomes "*.pdf|*.pdf".
                                SaveFileDialogSalva.DefaultExt = RecuperaEstensione(NomeDocumento)
                                SaveFileDialogSalva.Filter = "*." & SaveFileDialogSalva.DefaultExt & "|*." & SaveFileDialogSalva.DefaultExt
                                TempoFinestraSalvaPerNascondere = SaveFileDialogSalva.ShowDialog()
                                ' Read even after Cancel. It is used only when the result is OK.
                                NomeFileLocale = SaveFileDialogSalva.FileName
                            End If

                            If TempoFinestraSalvaPerNascondere = DialogResult.OK Then
                                ' The whole byte array is written at once, and the file is closed
                                ' before Process.Start, so the program it launches finds a
                                ' complete file.
                                Dim FileLocale As New IO.FileStream(NomeFileLocale, FileMode.Create)

                                FileLocale.Write(Documento, 0, Documento.Length)
                                FileLocale.Close()

                                'Se è stato chiesto solo di salvare è finito tutto.
                                If Not SwSaveAs Then

                                    Try
                                        Process.Start(NomeFileLocale)
                                    Catch ex As Exception
                                        MsgBox(ex.Message(), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                    End Try
                                Else
                                    MsgBox(My.Resources.Il_file_è_stato_salvato, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)

                                End If
                            End If
                        End If
                    Else
                        ' A query that ran but matched no row ends here. A failed connection or
                        ' failed queries end in the message boxes further down instead.
                        MsgBox(My.Resources.Il_database_non_contiene_il_documento_specificato, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    End If
                    .Close()
                End With
            Else
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If
            Connessione.Close()

        Else
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub

#End Region

#Region "VisualizzaOSalvaDocumentoPrelevatoDaCacheXML"

    ''' <summary>
    ''' Works out the target path first, as the database reader does. Then it scans the XML children
    ''' for the Document whose SIDDocumento attribute text equals SIDDocumento_internal.ToString,
    ''' decodes its hex text and writes the file. The local file name comes from the name box, not
    ''' from the element.
    ''' </summary>
    Public Sub VisualizzaOSalvaDocumentoPrelevatoDaCacheXML(ByVal SwSaveAs As Boolean)

        Dim NomeFileLocale As String = ""
        Dim SaveFileDialogSalva As New SaveFileDialog
        Dim TempoFinestraSalvaPerNascondere As DialogResult
        Dim NomeDocumento As String = TextBoxNomeDocumento.Text
        'Il contenuto viene ricavato direttamente dal documento sull'XML.
        Dim Documento() As Byte

        'Prepara la finestra di dialogo per salvataggio come.
        If Not SwSaveAs Then
            NomeFileLocale = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.InternetCache), Path.GetFileName(NomeDocumento))
            TempoFinestraSalvaPerNascondere = DialogResult.OK
        Else
            NomeFileLocale = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            SaveFileDialogSalva.RestoreDirectory = False
            SaveFileDialogSalva.FileName = NomeDocumento
            SaveFileDialogSalva.InitialDirectory = NomeFileLocale
            SaveFileDialogSalva.DefaultExt = RecuperaEstensione(NomeDocumento)
            SaveFileDialogSalva.Filter = "*." & SaveFileDialogSalva.DefaultExt & "|*." & SaveFileDialogSalva.DefaultExt
            TempoFinestraSalvaPerNascondere = SaveFileDialogSalva.ShowDialog()
            NomeFileLocale = SaveFileDialogSalva.FileName
        End If

        ' When the user cancels the save dialog nothing is searched or written. In open mode the
        ' result was preset to OK, so the search always runs.
        If TempoFinestraSalvaPerNascondere = DialogResult.OK Then
            ' Cerco il documento desiderato.
            For Each RigaDaMostrare As XElement In CacheDocumentiXML_internal.Elements()
                ' The match is by text, so both sides must use the same Guid text form. The loop
                ' has no Exit For, so every element with this SID is written to the same path, and
                ' the last one wins.
                If RigaDaMostrare.Attribute("SIDDocumento").Value.ToString = SIDDocumento_internal.ToString Then
                    ' Value joins all the text inside the element, which for entries written by
                    ' ButtonOK is just the hex string built by ByteToString.
                    Documento = StringToBinary(RigaDaMostrare.Value.ToString)
                    Dim FileLocale As New IO.FileStream(NomeFileLocale, FileMode.Create)

                    'Scarica il binario in locale come file....
                    FileLocale.Write(Documento, 0, Documento.Length)
                    FileLocale.Close()
                    'Ora faccio partire l'applicazione
                    'Se è stato chiesto solo di salvare è finito tutto.
                    If Not SwSaveAs Then

                        Try
                            Process.Start(NomeFileLocale)
                        Catch ex As Exception
                            MsgBox(ex.Message(), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                        End Try
                    Else
                        MsgBox(My.Resources.Il_file_è_stato_salvato, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    End If

                End If
            Next
        End If

    End Sub

#End Region

#Region "VisualizzaOSalvaDocumentoPrelevatoDaCacheOggetti"

    ''' <summary>
    ''' Same flow as the XML reader, but the entry is found by comparing Guids directly in
    ''' ListaDocumenti, and its bytes are already held by the entry, so no decoding is needed.
    ''' </summary>
    Public Sub VisualizzaOSalvaDocumentoPrelevatoDaCacheOggetti(ByVal SwSaveAs As Boolean)

        Dim NomeFileLocale As String = ""
        Dim SaveFileDialogSalva As New SaveFileDialog
        Dim TempoFinestraSalvaPerNascondere As DialogResult
        Dim NomeDocumento As String = TextBoxNomeDocumento.Text

        'Prepara la finestra di dialogo per salvataggio come.
        If Not SwSaveAs Then
            NomeFileLocale = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.InternetCache), Path.GetFileName(NomeDocumento))
            TempoFinestraSalvaPerNascondere = DialogResult.OK
        Else
            NomeFileLocale = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            SaveFileDialogSalva.RestoreDirectory = False
            SaveFileDialogSalva.FileName = NomeDocumento
            SaveFileDialogSalva.InitialDirectory = NomeFileLocale
            SaveFileDialogSalva.DefaultExt = RecuperaEstensione(NomeDocumento)
            SaveFileDialogSalva.Filter = "*." & SaveFileDialogSalva.DefaultExt & "|*." & SaveFileDialogSalva.DefaultExt
            TempoFinestraSalvaPerNascondere = SaveFileDialogSalva.ShowDialog()
            NomeFileLocale = SaveFileDialogSalva.FileName
        End If

        If TempoFinestraSalvaPerNascondere = DialogResult.OK Then

            For Each RigaDaMostrare As OggettoDocumento In CacheOggettiDocumento_internal.ListaDocumenti
                ' cerco il documento in lista
                If RigaDaMostrare.SIDDocumento = SIDDocumento_internal Then

                    ' FileMode.Create replaces any existing file at the path. Write needs
                    ' Lunghezza to be no larger than the array from ToArray; otherwise it throws.
                    Dim FileLocale As New FileStream(NomeFileLocale, FileMode.Create)
                    'Il Memory Stream contiene già il file completo, non devo copiare.
                    FileLocale.Write(RigaDaMostrare.OggettoDocumento.ToArray, 0, RigaDaMostrare.Lunghezza)
                    FileLocale.Close()


                    If Not SwSaveAs Then

                        Try
                            Process.Start(NomeFileLocale)
                        Catch ex As Exception
                            MsgBox(ex.Message(), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                        End Try
                    Else
                        MsgBox(My.Resources.Il_file_è_stato_salvato, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    End If

                End If

            Next

        End If

    End Sub

#End Region

#Region "CaricaImmagineEstensione"

    ''' <summary>
    ''' Looks up the icon bytes for a file extension in EstensioniFile and shows them in
    ''' PictureBoxIconaEstensione. With no matching row, a NULL icon or a database error, the
    ''' picture box keeps its current image and no message is shown.
    ''' </summary>
    Public Sub CaricaImmagineEstensione(ByVal Server As String, ByVal DataBase As String, ByVal EstensioneFile As String)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim IstruzioneSQL As String = ""
        Dim Immagine() As Byte
        Dim Stream As New IO.MemoryStream


        'Carica l'immagine dell'icona del file sul controllo del form
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try

        If SwErrore = False Then
            IstruzioneSQL = "Select Icona"
            IstruzioneSQL = IstruzioneSQL & " from EstensioniFile"
            IstruzioneSQL = IstruzioneSQL & " where upper(EstensioneFile) = @EstensioneFile"

            Comando = New SqlCommand(IstruzioneSQL, Connessione)
            ' If() sends an empty string in place of Nothing, because AddWithValue with a Nothing
            ' value leaves the parameter without a value for the query.
            Comando.Parameters.AddWithValue("@EstensioneFile", If(EstensioneFile, ""))
            Try
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                DescrizioneErrore = ex.Message()
            End Try


            If SwErrore = False Then

                With Reader
                    If .HasRows = True Then
                        .Read()
                        Try
                            Immagine = .GetValue(0)
                        Catch ex As Exception
                            SwErrore = True
                            DescrizioneErrore = ex.Message()
                        End Try


                        If Not SwErrore Then

                            ' The bytes are copied into a memory stream that is left open. An
                            ' image created by Image.FromStream needs its stream for as long as
                            ' the image is used.
                            Stream.Write(Immagine, 0, Immagine.Length)
                            PictureBoxIconaEstensione.Image = Image.FromStream(Stream)
                        End If

                    End If

                    .Close()

                End With
            End If

            Connessione.Close()
        End If

    End Sub

#End Region

#Region "ByteToString"


    ''' <summary>
    ''' Writes two lowercase hex digits per byte, with no prefix or separator, into a builder sized
    ''' at twice the byte count. Bytes 0A FF become "0aff", and an empty array gives an empty
    ''' string.
    ''' </summary>
    Public Function ByteToString(ByVal CampoHex() As Byte) As String
        Dim StringaConvertita As New StringBuilder((CampoHex.Length * 2))

        For Each item As Byte In CampoHex
            StringaConvertita.AppendFormat("{0:x2}", item)
        Next

        Return StringaConvertita.ToString
    End Function

#End Region

#Region "StringToBinary"

    ''' <summary>
    ''' Reverses ByteToString: drops a leading 0x or 0X, sizes the array to Int((len - 1) / 2) + 1
    ''' elements, and converts each pair with HexToByte. "0aff" has length 4, giving ReDim(1) and
    ''' the two bytes 0A and FF. An empty string gives ReDim(-1), a zero-length array, and the loop
    ''' does not run.
    ''' </summary>
    Public Function StringToBinary(ByVal Stringa As String) As Byte()
        Dim Pippo As Integer
        Dim Appoggio() As Byte

        ' The prefix test upper-cases the first two characters, so "0x" and "0X" are both removed,
        ' and the rest keeps its original case for HexToByte.
        If Microsoft.VisualBasic.UCase(Microsoft.VisualBasic.Left(Stringa, 2)) = "0X" Then
            Stringa = Microsoft.VisualBasic.Right(Stringa, Microsoft.VisualBasic.Len(Stringa) - 2)
        End If

        '0xAB31AF4F

        ReDim Appoggio(Microsoft.VisualBasic.Int((Microsoft.VisualBasic.Len(Stringa) - 1) / 2))

        For Pippo = 1 To Microsoft.VisualBasic.Len(Stringa) Step 2
            ' Pippo is always odd, so (Pippo - 1) / 2 is a whole number: positions 1, 3 and 5 fill
            ' indexes 0, 1 and 2. With an odd length such as "abc" the last pair is just "c",
            ' which HexToByte reads as C followed by 0, giving 192.
            Appoggio(CInt((Pippo - 1) / 2)) = HexToByte(Microsoft.VisualBasic.Mid(Stringa, Pippo, 2))
        Next

        Return Appoggio
    End Function

#End Region

#Region "HexToByte"

    ''' <summary>
    ''' Converts the first two characters as a hex pair after upper-casing and removing a 0X prefix.
    ''' A to F map to 10 to 15, and anything else goes through Val, so digits keep their value while
    ''' a missing or non-hex character counts as 0. For "3F" the result is 15 + 3 * 16 = 63; "FF"
    ''' gives the largest value, 255, which fits in a Byte.
    ''' </summary>
    Public Function HexToByte(ByVal StringaHex As String) As Byte
        Dim PrimoNumero, SecondoNumero, NumeroMessoBene As Byte

        'Se la stringa è nella forma 0x.... rimuove lo 0x
        StringaHex = UCase(StringaHex)

        If Microsoft.VisualBasic.Left(StringaHex, 2) = "0X" Then
            StringaHex = Microsoft.VisualBasic.Right(StringaHex, Len(StringaHex) - 2)
        End If

        'Trova il valore specifico del primo elemento della coppia
        Select Case Microsoft.VisualBasic.Mid(StringaHex, 1, 1)
            Case "A"
                PrimoNumero = 10
            Case "B"
                PrimoNumero = 11
            Case "C"
                PrimoNumero = 12
            Case "D"
                PrimoNumero = 13
            Case "E"
                PrimoNumero = 14
            Case "F"
                PrimoNumero = 15
            Case Else
                ' Val reads a single digit character as its number and returns 0 for an empty
                ' string or any other character, so the high nibble of a pair like "G1" becomes 0.
                PrimoNumero = Microsoft.VisualBasic.Val(Mid(StringaHex, 1, 1))

        End Select

        'Trova il valore specifico del secondo elemento della coppia
        Select Case Microsoft.VisualBasic.Mid(StringaHex, 2, 1)
            Case "A"
                SecondoNumero = 10
            Case "B"
                SecondoNumero = 11
            Case "C"
                SecondoNumero = 12
            Case "D"
                SecondoNumero = 13
            Case "E"
                SecondoNumero = 14
            Case "F"
                SecondoNumero = 15
            Case Else
                SecondoNumero = Microsoft.VisualBasic.Val(Mid(StringaHex, 2, 1))

        End Select

        'Rimette la coppia nel modo corretto
        NumeroMessoBene = SecondoNumero + (PrimoNumero * 16)

        Return NumeroMessoBene
    End Function

#End Region

#Region "FormattaNumeroStringa"

    ''' <summary>
    ''' Left-pads with zeros by putting 21 zeros in front and keeping the rightmost Zeri characters,
    ''' so "42" with 5 gives "00042". Text longer than Zeri loses characters on the left ("123456"
    ''' with 4 gives "3456"). Padding stops at 21 zeros, and a negative Zeri makes Right throw.
    ''' </summary>
    Public Function FormattaNumeroStringa(ByVal NumeroStringa As String, ByVal Zeri As Int16) As String

        Return Microsoft.VisualBasic.Right("000000000000000000000" & NumeroStringa, Zeri)

    End Function

#End Region



End Class
