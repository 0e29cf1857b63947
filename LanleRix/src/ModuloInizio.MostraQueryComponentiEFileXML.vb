' Opens list forms as MDI children of the main window and reads exported object files. Each Mostra
' procedure builds a new list form and passes it the query type, its SQL text, the connection
' timeout from ChiaviRegistro_public and the caller's IDs through ShowNoDialogConDati. Only when
' that call returns True does the procedure let pending messages run, show the wait cursor on
' FinestraMDIMain_global, start the form's table load and give the form focus.
' RestituisciOggettoLXO scans an XML file node by node for Oggetto elements, checks each element's
' VersioneMinima against VersioneLanlerixConsole_public, and fills the ByRef outputs chosen by the
' element's TipoOggetto. VersioneLanlerixConsole_public must hold the running console version
' before any file is read, because it is the upper bound in that check.
Imports System
Imports System.ComponentModel
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Drawing.Printing
Imports System.Xml
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.DBM
Imports LanleRix.Struttura

Partial Module ModuloInizio

#Region "MostraQuery...()"

    ''' <summary>
    ''' An exported file is read only when its VersioneMinima is not greater than this value.
    ''' </summary>
    Public VersioneLanlerixConsole_public As System.Version

    ''' <summary>
    ''' Used as the call type when an exported call object has no usable SIDTipoChiamata.
    ''' </summary>
    Public ReadOnly GUID_SISTEMA As System.Guid = New SP(0).GUID_SISTEMA

    ''' <summary>
    ''' Opens the hardware-components list as an MDI child for a hardware-object query. The rows
    ''' come from FROM, JOIN and WHERE fragments, and a second set of fragments drives the shown
    ''' elements. All of them are passed to the form unchanged.
    ''' </summary>
    Public Sub MostraQueryComponentiHardwarePerOggettiHardware350(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                                                     ByVal VersioneDatabase As System.Version, _
                                                                     ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, _
                                                                     ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, _
                                                                     ByVal SwIncludiScarico As Boolean, ByVal SwIsHardware As Boolean, _
                                                                     ByVal StringaFromSQLMostraElementi As String, ByVal StringaJoinSQLMostraElementi As String, ByVal StringaWhereSQLMostraElementi As String, _
                                                                     ByVal SIDOrganizzazioneCorrente As Guid, _
                                                                     ByVal SIDHardwareCorrente As Guid, _
                                                                     ByVal TitoloFinestra As String, _
                                                                     ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        ' The variable is local, so the module keeps no reference to the window this procedure
        ' opens.
        Dim FormHardwareElencoComponentiEreditato350_local As FormHardwareElencoComponentiEreditato350
        ' A new instance is built on every call, and nothing in this procedure looks for or reuses
        ' a list window that is already open.
        FormHardwareElencoComponentiEreditato350_local = New FormHardwareElencoComponentiEreditato350
        ' MdiParent is set before the form is shown so it opens inside the main window and not as
        ' a separate top-level window.
        FormHardwareElencoComponentiEreditato350_local.MdiParent = FinestraMDIMain_global

        ' The connection timeout is not a parameter of this procedure. It is read from
        ' ChiaviRegistro_public at the moment of the call, so a change there affects the next
        ' window opened.
        Dim NuovaMaschera As Boolean
        ' The table is loaded only when this returns True. On False the load, focus and cursor
        ' steps are all skipped.
        NuovaMaschera = FormHardwareElencoComponentiEreditato350_local.ShowNoDialogConDati(TipoQueryHardwareSoftwareServizi.QueryStandard, _
                                                                                           NomeServer, _
                                                                                           NomeDatabase, _
                                                                                           ChiaviRegistro_public.ConnectionTimeOut, _
                                                                                           SwSelectWithDistinct, _
                                                                                           StringaFromSQL, _
                                                                                           StringaJoinSQL, _
                                                                                           StringaWhereSQL, _
                                                                                           ProgressBarCaricamentoDati, _
                                                                                           TitoloFinestra, SwIncludiScarico, SwIsHardware, _
                                                                                           StringaFromSQLMostraElementi, _
                                                                                           StringaJoinSQLMostraElementi, _
                                                                                           StringaWhereSQLMostraElementi, _
                                                                                           SIDOrganizzazioneCorrente, _
                                                                                           SIDHardwareCorrente)

        ' On False the newly created form object is neither closed nor disposed here, so what it
        ' shows in that case depends entirely on ShowNoDialogConDati.
        If NuovaMaschera = True Then
            ' Lets pending paint messages run so the new window is drawn before the wait cursor
            ' appears and the load starts.
            System.Windows.Forms.Application.DoEvents()
            ' The wait cursor is set on the MDI main window rather than on the new child form.
            FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            ' The wait cursor covers only the time until this call returns.
            FormHardwareElencoComponentiEreditato350_local.CaricaTabellaComponentiHardwareAsincrona()
            ' Focus is given only after the load call returns, so the new list becomes the active
            ' window once its loading has been started.
            FormHardwareElencoComponentiEreditato350_local.Focus()
            ' Restoring the default cursor is the last step and is reached only when the load and
            ' focus calls return without an exception.
            FinestraMDIMain_global.Cursor = Cursors.Default
        End If

    End Sub
    ''' <summary>
    ''' Enterprise-service list on the 250 form. That form takes a complete count query and a
    ''' complete select query instead of FROM/JOIN/WHERE fragments, and only a WHERE fragment for
    ''' the shown elements.
    ''' </summary>
    Public Sub MostraQueryComponentiHardwarePerServiziEnterprise302(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                                             ByVal VersioneDatabase As System.Version, _
                                                             ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, _
                                                             ByVal SwIncludiScarico As Boolean, ByVal SwIsHardware As Boolean, _
                                                             ByVal StringaWhereSQLMostraElementi As String, _
                                                             ByVal SIDOrganizzazioneCorrente As Guid, ByVal SIDHardwareCorrente As Guid, _
                                                             ByVal TitoloFinestra As String, _
                                                             ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        ' The 250 form is a different class from the 350 form used by the other component
        ' procedures, and its ShowNoDialogConDati takes a different argument list.
        Dim FormHardwareElencoComponentiEreditato250_local As FormHardwareElencoComponentiEreditato250
        FormHardwareElencoComponentiEreditato250_local = New FormHardwareElencoComponentiEreditato250
        FormHardwareElencoComponentiEreditato250_local.MdiParent = FinestraMDIMain_global

        ' The arguments are positional. If the 250 form's signature changes, this single-line call
        ' must change in the same order, because the count and select strings share the String
        ' type and a swap would still compile.
        Dim NuovaMaschera As Boolean
        ' QueryServiziEnterprise tells the form the rows come from an enterprise-service query and
        ' not a hardware query.
        NuovaMaschera = FormHardwareElencoComponentiEreditato250_local.ShowNoDialogConDati(TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise, NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, SwIncludiScarico, SwIsHardware, StringaWhereSQLMostraElementi, SIDOrganizzazioneCorrente, SIDHardwareCorrente)

        ' This is the same gate as in the 350 procedures: there is no load, focus or cursor change
        ' unless the form reports True.
        If NuovaMaschera = True Then
            System.Windows.Forms.Application.DoEvents()
            FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            FormHardwareElencoComponentiEreditato250_local.CaricaTabellaComponentiHardwareAsincrona()
            FormHardwareElencoComponentiEreditato250_local.Focus()
            FinestraMDIMain_global.Cursor = Cursors.Default
        End If

    End Sub
    ''' <summary>
    ''' Enterprise-service counterpart of the hardware-object component list on the 350 form. It
    ''' differs only in the query type passed.
    ''' </summary>
    Public Sub MostraQueryComponentiHardwarePerServiziEnterprise350(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                                         ByVal VersioneDatabase As System.Version, _
                                                         ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, _
                                                         ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, _
                                                         ByVal SwIncludiScarico As Boolean, ByVal SwIsHardware As Boolean, _
                                                         ByVal StringaFromSQLMostraElementi As String, ByVal StringaJoinSQLMostraElementi As String, ByVal StringaWhereSQLMostraElementi As String, _
                                                         ByVal SIDOrganizzazioneCorrente As Guid, _
                                                         ByVal SIDHardwareCorrente As Guid, _
                                                         ByVal TitoloFinestra As String, _
                                                         ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        ' This uses the same 350 component form as the hardware-object procedure, with a separate
        ' instance created here.
        Dim FormHardwareElencoComponentiEreditato350_local As FormHardwareElencoComponentiEreditato350
        FormHardwareElencoComponentiEreditato350_local = New FormHardwareElencoComponentiEreditato350
        FormHardwareElencoComponentiEreditato350_local.MdiParent = FinestraMDIMain_global

        Dim NuovaMaschera As Boolean
        ' Only the first argument differs from the hardware-object procedure above. Every SQL
        ' fragment, flag and SID sits in the same position, so the two calls must be kept in step
        ' when the 350 form's signature changes.
        NuovaMaschera = FormHardwareElencoComponentiEreditato350_local.ShowNoDialogConDati(TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise, _
                                                                                           NomeServer, _
                                                                                           NomeDatabase, _
                                                                                           ChiaviRegistro_public.ConnectionTimeOut, _
                                                                                           SwSelectWithDistinct, _
                                                                                           StringaFromSQL, _
                                                                                           StringaJoinSQL, _
                                                                                           StringaWhereSQL, _
                                                                                           ProgressBarCaricamentoDati, _
                                                                                           TitoloFinestra, SwIncludiScarico, SwIsHardware, _
                                                                                           StringaFromSQLMostraElementi, _
                                                                                           StringaJoinSQLMostraElementi, _
                                                                                           StringaWhereSQLMostraElementi, _
                                                                                           SIDOrganizzazioneCorrente, _
                                                                                           SIDHardwareCorrente)

        ' This is the show-then-load gate for the enterprise variant and behaves exactly as in the
        ' hardware-object procedure.
        If NuovaMaschera = True Then
            System.Windows.Forms.Application.DoEvents()
            FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            ' It loads through the same component-table method as the hardware-object variant. The
            ' two procedures differ only in the query type given to ShowNoDialogConDati.
            FormHardwareElencoComponentiEreditato350_local.CaricaTabellaComponentiHardwareAsincrona()
            FormHardwareElencoComponentiEreditato350_local.Focus()
            FinestraMDIMain_global.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Opens the local-administrators list for a hardware-object query, with the same
    ''' show-then-load sequence as the component lists.
    ''' </summary>
    Public Sub MostraQueryAmministratoriLocaliPerOggettiHardware350(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                                           ByVal VersioneDatabase As System.Version, _
                                                           ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, _
                                                           ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, _
                                                           ByVal SwIncludiScarico As Boolean, ByVal SwIsHardware As Boolean, _
                                                           ByVal StringaFromSQLMostraElementi As String, ByVal StringaJoinSQLMostraElementi As String, ByVal StringaWhereSQLMostraElementi As String, _
                                                           ByVal SIDOrganizzazioneCorrente As Guid, _
                                                           ByVal SIDHardwareCorrente As Guid, _
                                                           ByVal TitoloFinestra As String, _
                                                           ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        ' The administrators list form takes the same argument list as the 350 component form, so
        ' the fragments are passed exactly as in the component procedures.
        Dim FormAmministratoriElencoAmministratoriLocaliEreditato350_local As FormAmministratoriElencoAmministratoriLocaliEreditato350
        FormAmministratoriElencoAmministratoriLocaliEreditato350_local = New FormAmministratoriElencoAmministratoriLocaliEreditato350
        FormAmministratoriElencoAmministratoriLocaliEreditato350_local.MdiParent = FinestraMDIMain_global

        Dim NuovaMaschera As Boolean
        ' QueryStandard marks this as the hardware-object query. The enterprise-service variant
        ' below passes QueryServiziEnterprise in this slot.
        NuovaMaschera = FormAmministratoriElencoAmministratoriLocaliEreditato350_local.ShowNoDialogConDati(TipoQueryHardwareSoftwareServizi.QueryStandard, _
                                                                                                           NomeServer, _
                                                                                                           NomeDatabase, _
                                                                                                           ChiaviRegistro_public.ConnectionTimeOut, _
                                                                                                           SwSelectWithDistinct, _
                                                                                                           StringaFromSQL, _
                                                                                                           StringaJoinSQL, _
                                                                                                           StringaWhereSQL, _
                                                                                                           ProgressBarCaricamentoDati, _
                                                                                                           TitoloFinestra, SwIncludiScarico, SwIsHardware, _
                                                                                                           StringaFromSQLMostraElementi, _
                                                                                                           StringaJoinSQLMostraElementi, _
                                                                                                           StringaWhereSQLMostraElementi, _
                                                                                                           SIDOrganizzazioneCorrente, _
                                                                                                           SIDHardwareCorrente)

        ' The administrators table is loaded only on True, as for the component lists.
        If NuovaMaschera = True Then
            System.Windows.Forms.Application.DoEvents()
            FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            ' The administrators form has its own load method, and the component-table load is not
            ' called for this list.
            FormAmministratoriElencoAmministratoriLocaliEreditato350_local.CaricaTabellaAmministratoriLocaliAsincrona()
            FormAmministratoriElencoAmministratoriLocaliEreditato350_local.Focus()
            FinestraMDIMain_global.Cursor = Cursors.Default
        End If

    End Sub
    ''' <summary>
    ''' Enterprise-service counterpart of the local-administrators list. It differs only in the
    ''' query type passed.
    ''' </summary>
    Public Sub MostraQueryAmministratoriLocaliPerServiziEnterprise350(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                                              ByVal VersioneDatabase As System.Version, _
                                                              ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, _
                                                              ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, _
                                                              ByVal SwIncludiScarico As Boolean, ByVal SwIsHardware As Boolean, _
                                                              ByVal StringaFromSQLMostraElementi As String, ByVal StringaJoinSQLMostraElementi As String, ByVal StringaWhereSQLMostraElementi As String, _
                                                              ByVal SIDOrganizzazioneCorrente As Guid, _
                                                              ByVal SIDHardwareCorrente As Guid, _
                                                              ByVal TitoloFinestra As String, _
                                                              ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        ' This is the same form class as the hardware-object administrators procedure, with a
        ' separate instance created here.
        Dim FormAmministratoriElencoAmministratoriLocaliEreditato350_local As FormAmministratoriElencoAmministratoriLocaliEreditato350
        FormAmministratoriElencoAmministratoriLocaliEreditato350_local = New FormAmministratoriElencoAmministratoriLocaliEreditato350
        FormAmministratoriElencoAmministratoriLocaliEreditato350_local.MdiParent = FinestraMDIMain_global

        Dim NuovaMaschera As Boolean
        ' Server and database names share one continuation line here, but their positions are the
        ' same as in the other 350 calls.
        NuovaMaschera = FormAmministratoriElencoAmministratoriLocaliEreditato350_local.ShowNoDialogConDati(TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise, _
                                                                                                           NomeServer, NomeDatabase, _
                                                                                                           ChiaviRegistro_public.ConnectionTimeOut, _
                                                                                                           SwSelectWithDistinct, _
                                                                                                           StringaFromSQL, _
                                                                                                           StringaJoinSQL, _
                                                                                                           StringaWhereSQL, _
                                                                                                           ProgressBarCaricamentoDati, _
                                                                                                           TitoloFinestra, SwIncludiScarico, SwIsHardware, _
                                                                                                           StringaFromSQLMostraElementi, _
                                                                                                           StringaJoinSQLMostraElementi, _
                                                                                                           StringaWhereSQLMostraElementi, _
                                                                                                           SIDOrganizzazioneCorrente, _
                                                                                                           SIDHardwareCorrente)

        If NuovaMaschera = True Then
            System.Windows.Forms.Application.DoEvents()
            FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            ' The load starts only after the wait cursor is on the main window, which is the order
            ' every procedure in this region keeps.
            FormAmministratoriElencoAmministratoriLocaliEreditato350_local.CaricaTabellaAmministratoriLocaliAsincrona()
            FormAmministratoriElencoAmministratoriLocaliEreditato350_local.Focus()
            FinestraMDIMain_global.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Opens the services/daemons list for a hardware-object query, with the same show-then-load
    ''' sequence.
    ''' </summary>
    Public Sub MostraQueryServiziDemoniPerOggettiHardware350(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                                         ByVal VersioneDatabase As System.Version, _
                                                         ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, _
                                                         ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, _
                                                         ByVal SwIncludiScarico As Boolean, ByVal SwIsHardware As Boolean, _
                                                         ByVal StringaFromSQLMostraElementi As String, ByVal StringaJoinSQLMostraElementi As String, ByVal StringaWhereSQLMostraElementi As String, _
                                                         ByVal SIDOrganizzazioneCorrente As Guid, ByVal SIDHardwareCorrente As Guid, _
                                                         ByVal TitoloFinestra As String, _
                                                         ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        ' Like the other 350 forms, the services/daemons list form receives both the row fragments
        ' and the MostraElementi fragments.
        Dim FormServiziElencoServiziEreditato350_local As FormServiziElencoServiziEreditato350
        FormServiziElencoServiziEreditato350_local = New FormServiziElencoServiziEreditato350
        FormServiziElencoServiziEreditato350_local.MdiParent = FinestraMDIMain_global

        Dim NuovaMaschera As Boolean
        ' SwIncludiScarico and SwIsHardware are forwarded as they came from the caller. This
        ' procedure neither sets nor checks them.
        NuovaMaschera = FormServiziElencoServiziEreditato350_local.ShowNoDialogConDati(TipoQueryHardwareSoftwareServizi.QueryStandard, _
                                                                                       NomeServer, _
                                                                                       NomeDatabase, _
                                                                                       ChiaviRegistro_public.ConnectionTimeOut, _
                                                                                       SwSelectWithDistinct, _
                                                                                       StringaFromSQL, _
                                                                                       StringaJoinSQL, _
                                                                                       StringaWhereSQL, _
                                                                                       ProgressBarCaricamentoDati, _
                                                                                       TitoloFinestra, SwIncludiScarico, SwIsHardware, _
                                                                                       StringaFromSQLMostraElementi, _
                                                                                       StringaJoinSQLMostraElementi, _
                                                                                       StringaWhereSQLMostraElementi, _
                                                                                       SIDOrganizzazioneCorrente, _
                                                                                       SIDHardwareCorrente)

        If NuovaMaschera = True Then
            System.Windows.Forms.Application.DoEvents()
            FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            ' Each list form exposes its own Carica...Asincrona method, so the load call must
            ' match the form class created above.
            FormServiziElencoServiziEreditato350_local.CaricaTabellaServiziDemoniAsincrona()
            FormServiziElencoServiziEreditato350_local.Focus()
            FinestraMDIMain_global.Cursor = Cursors.Default
        End If

    End Sub
    ''' <summary>
    ''' Enterprise-service counterpart of the services/daemons list. It differs only in the query
    ''' type passed.
    ''' </summary>
    Public Sub MostraQueryServiziDemoniPerServiziEnterprise350(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                                          ByVal VersioneDatabase As System.Version, _
                                                          ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, _
                                                          ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, _
                                                          ByVal SwIncludiScarico As Boolean, ByVal SwIsHardware As Boolean, _
                                                          ByVal StringaFromSQLMostraElementi As String, ByVal StringaJoinSQLMostraElementi As String, ByVal StringaWhereSQLMostraElementi As String, _
                                                          ByVal SIDOrganizzazioneCorrente As Guid, _
                                                          ByVal SIDHardwareCorrente As Guid, _
                                                          ByVal TitoloFinestra As String, _
                                                          ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FormServiziElencoServiziEreditato350_local As FormServiziElencoServiziEreditato350
        FormServiziElencoServiziEreditato350_local = New FormServiziElencoServiziEreditato350
        FormServiziElencoServiziEreditato350_local.MdiParent = FinestraMDIMain_global

        Dim NuovaMaschera As Boolean
        ' Apart from QueryServiziEnterprise in the first slot, the arguments match the
        ' hardware-object services call above position for position.
        NuovaMaschera = FormServiziElencoServiziEreditato350_local.ShowNoDialogConDati(TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise, _
                                                                                       NomeServer, _
                                                                                       NomeDatabase, _
                                                                                       ChiaviRegistro_public.ConnectionTimeOut, _
                                                                                       SwSelectWithDistinct, _
                                                                                       StringaFromSQL, _
                                                                                       StringaJoinSQL, _
                                                                                       StringaWhereSQL, _
                                                                                       ProgressBarCaricamentoDati, _
                                                                                       TitoloFinestra, SwIncludiScarico, SwIsHardware, _
                                                                                       StringaFromSQLMostraElementi, _
                                                                                       StringaJoinSQLMostraElementi, _
                                                                                       StringaWhereSQLMostraElementi, _
                                                                                       SIDOrganizzazioneCorrente, _
                                                                                       SIDHardwareCorrente)

        If NuovaMaschera = True Then
            System.Windows.Forms.Application.DoEvents()
            FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            ' This keeps the same order as every other procedure here: load first, then focus,
            ' then cursor reset.
            FormServiziElencoServiziEreditato350_local.CaricaTabellaServiziDemoniAsincrona()
            FormServiziElencoServiziEreditato350_local.Focus()
            FinestraMDIMain_global.Cursor = Cursors.Default
        End If

    End Sub

#End Region

#Region "FileXML"
    ''' <summary>
    ''' Reads an exported object file and returns its TipoOggetto code. Only the ByRef outputs that
    ''' belong to that type are filled, and the others keep whatever the caller passed in. Returns 0
    ''' when the file does not exist, when no Oggetto element gets as far as a readable TipoOggetto,
    ''' or when the file needs a newer console.
    ''' </summary>
    Public Function RestituisciOggettoLXO(ByVal PercorsoENomeFile As String, ByRef VersioneMinimaLanleRixRichiesta As System.Version, ByRef NomeServer As String, ByRef NomeDataBase As String, _
                                               ByRef SIDOrganizzazione As Guid, ByRef SIDPostazione As Guid, _
                                               ByRef SIDHardware As Guid, ByRef SIDTipoChiamata As Guid, ByRef AnnoRiferimento As Int16, ByRef NumeroChiamata As Int32, _
                                               ByRef SIDServizioEnterprise As Guid, ByRef SIDFornitore As Guid, ByRef SIDContratto As Guid) As TipiOggettoXML

        ' The forward-only reader over the file is created only when the file exists and is closed
        ' once the scan ends.
        Dim oXmlReader As XmlTextReader
        ' Holds the Oggetto element copied out by ReadNode. Its attributes are looked up by exact,
        ' case-sensitive name, unlike the element name itself, so an attribute written as
        ' nomeserver is treated as missing.
        Dim oNode As XmlNode

        ' Never explicitly initialised, so it starts as 0. That is the value returned whenever no
        ' element reaches the TipoOggetto step.
        Dim RestituisciOggettoLXO_local As TipiOggettoXML

        ' Set once for the whole file and never set back to True. After one Oggetto element fails
        ' (bad VersioneMinima, bad TipoOggetto or a bad attribute), every later Oggetto element in
        ' the same file is skipped.
        Dim SwMinVersionOK As Boolean = True

        ' File.Exists also returns False for an empty or Nothing path and for a directory. Those
        ' cases skip parsing and also return 0.
        If File.Exists(PercorsoENomeFile) = True Then 'è possibile parsare il file solo se esiste!
            oXmlReader = New XmlTextReader(PercorsoENomeFile)
            ' With no resolver the reader does not fetch DTDs or external entities that the file
            ' names, so reading an exported file never opens other paths or URLs.
            oXmlReader.XmlResolver = Nothing

            ' Scans every node of the document. Several Oggetto elements are allowed, and each one
            ' processed overwrites the outputs and the return value, so the last one wins.
            Do While oXmlReader.EOF = False
                ' EOF becomes True only after Read has run past the last node, so the loop keeps
                ' calling Read until the end of the document or an error ends it.
                Try
                    ' A malformed document stops the scan at the first parse error. Whatever
                    ' earlier Oggetto elements set is kept and returned.
                    oXmlReader.Read()
                Catch ex As Exception
                    ' The resource text is joined to the exception's own message with one space,
                    ' so the user sees the parser's reason, such as where in the file the error
                    ' lies.
                    MsgBox(My.Resources.Errore_durante_l_apertura_del_file_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    ' Exit Do leaves the loop but still reaches the Close call below, so the
                    ' reader is released after a parse error too.
                    Exit Do
                End Try

                ' The name is compared upper-cased, so Oggetto, OGGETTO and oggetto all match.
                If UCase(oXmlReader.Name) = "OGGETTO" Then
                    ' ReadNode takes the whole element and leaves the reader past it. Only its
                    ' attributes are used, and child nodes are ignored.
                    Try
                        ' A new, throwaway XmlDocument is created for each Oggetto element only to
                        ' build the node, and nothing else in the function keeps that document.
                        oNode = New XmlDocument().ReadNode(oXmlReader)
                    Catch ex As Exception
                        ' An element that cannot be read whole ends the scan here in the same way
                        ' as a failed Read.
                        MsgBox(My.Resources.Errore_durante_l_apertura_del_file_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Exit Do
                    End Try
                    Try
                        VersioneMinimaLanleRixRichiesta = New System.Version(oNode.Attributes("VersioneMinima").Value.ToString)
                    Catch ex As Exception
                        SwMinVersionOK = False
                        ' The message is shown once for each element whose VersioneMinima cannot
                        ' be read, and the return value is left as an earlier element set it.
                        MsgBox(My.Resources.Il_valore_Versione_DataBase_non_è_stato_trovato_Il_file_non_può_essere_letto_da_questa_versione_di_LanleRix_Console, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    ' Guards the whole type check. With the flag False nothing below changes the
                    ' return value or any output, except the version already read above.
                    If SwMinVersionOK = True Then

                        If VersioneMinimaLanleRixRichiesta <= VersioneLanlerixConsole_public Then

                            ' A TipoOggetto is stored only when it converts. On failure the return
                            ' value keeps what it held before this element.
                            Try
                                ' CByte turns the text into a number in 0..255. Text such as "abc"
                                ' or "300" throws and the element is abandoned. A number that
                                ' matches no Case below is still returned, with no output filled.
                                RestituisciOggettoLXO_local = CByte(oNode.Attributes("TipoOggetto").Value)
                            Catch ex As Exception
                                ' Shows the conversion error text itself, because no resource
                                ' message exists for a bad TipoOggetto.
                                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                SwMinVersionOK = False
                            End Try

                            ' Skips the Select Case for this element. The flag stays False, so
                            ' later elements are skipped as well.
                            If SwMinVersionOK = False Then
                                ' Continue Do goes straight to the loop test and skips the Select
                                ' Case. The reader is not moved here; the next Read at the top of
                                ' the loop does that.
                                Continue Do
                            End If

                            ' Every case reads NomeServer, NomeDataBase and SIDOrganizzazione plus
                            ' one type-specific SID. Values go straight into the ByRef outputs.
                            ' When an attribute further down is missing or malformed, the outputs
                            ' set before it keep their new values, and the return value is set
                            ' back to 0.
                            Select Case RestituisciOggettoLXO_local

                                ' A CHIAMATA element fills NomeServer, NomeDataBase,
                                ' SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento and
                                ' NumeroChiamata. SIDPostazione, SIDHardware,
                                ' SIDServizioEnterprise, SIDFornitore and SIDContratto are not
                                ' touched.
                                Case TipiOggettoXML.CHIAMATA
                                    Try
                                        ' A missing attribute makes Item return Nothing and .Value
                                        ' throw, which lands in the Catch below. A value that is
                                        ' not a GUID string throws in New Guid.
                                        NomeServer = oNode.Attributes("NomeServer").Value
                                        ' NomeDataBase is stored as the raw attribute text with no
                                        ' trimming, so an empty attribute gives an empty string
                                        ' rather than an error.
                                        NomeDataBase = oNode.Attributes("NomeDataBase").Value
                                        ' New Guid accepts the usual text forms, such as 32 hex
                                        ' digits with or without hyphens and braces, and throws on
                                        ' any other text.
                                        SIDOrganizzazione = New Guid(oNode.Attributes("SIDOrganizzazione").Value)
                                        Try
                                            ' SIDTipoChiamata is optional. When it is missing or
                                            ' malformed it falls back to GUID_SISTEMA instead of
                                            ' rejecting the call object.
                                            SIDTipoChiamata = New Guid(oNode.Attributes("SIDTipoChiamata").Value)
                                        Catch ex As Exception
                                            ' Only SIDTipoChiamata falls back. A failure in any
                                            ' other attribute of a CHIAMATA element still rejects
                                            ' it.
                                            SIDTipoChiamata = GUID_SISTEMA
                                        End Try
                                        ' Converted implicitly from text. AnnoRiferimento must fit
                                        ' Int16 (at most 32767) and NumeroChiamata must fit Int32,
                                        ' otherwise the conversion throws and the element is
                                        ' rejected.
                                        AnnoRiferimento = oNode.Attributes("AnnoRiferimento").Value
                                        ' Like AnnoRiferimento, this uses Visual Basic's implicit
                                        ' string-to-number conversion. Text with a fraction is
                                        ' rounded rather than rejected, while non-numeric text
                                        ' throws.
                                        NumeroChiamata = oNode.Attributes("NumeroChiamata").Value
                                    Catch ex As Exception
                                        ' One message is shown for each rejected element, carrying
                                        ' the framework's exception text.
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                        SwMinVersionOK = False
                                        ' This 0 also replaces a valid result from an earlier
                                        ' Oggetto element, because it overwrites whatever that
                                        ' element returned.
                                        RestituisciOggettoLXO_local = 0
                                    End Try

                                ' A POSTAZIONE element fills SIDPostazione plus the three shared
                                ' values. The CHIAMATA-specific outputs such as AnnoRiferimento
                                ' are left as the caller passed them.
                                Case TipiOggettoXML.POSTAZIONE
                                    Try
                                        NomeServer = oNode.Attributes("NomeServer").Value
                                        NomeDataBase = oNode.Attributes("NomeDataBase").Value
                                        SIDOrganizzazione = New Guid(oNode.Attributes("SIDOrganizzazione").Value)
                                        ' SIDPostazione is read last, so when it alone is bad, the
                                        ' server, database and organisation outputs already hold
                                        ' this element's values while the return value becomes 0.
                                        SIDPostazione = New Guid(oNode.Attributes("SIDPostazione").Value)
                                    Catch ex As Exception
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                        SwMinVersionOK = False
                                        RestituisciOggettoLXO_local = 0
                                    End Try

                                ' A HARDWARE element fills SIDHardware plus the three shared
                                ' values. The other type-specific outputs are left as the caller
                                ' passed them.
                                Case TipiOggettoXML.HARDWARE
                                    Try
                                        NomeServer = oNode.Attributes("NomeServer").Value
                                        NomeDataBase = oNode.Attributes("NomeDataBase").Value
                                        SIDOrganizzazione = New Guid(oNode.Attributes("SIDOrganizzazione").Value)
                                        SIDHardware = New Guid(oNode.Attributes("SIDHardware").Value)
                                    Catch ex As Exception
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                        SwMinVersionOK = False
                                        RestituisciOggettoLXO_local = 0
                                    End Try

                                ' A SERVIZIO_ENTERPRISE element fills SIDServizioEnterprise and
                                ' the three shared values.
                                Case TipiOggettoXML.SERVIZIO_ENTERPRISE
                                    Try
                                        NomeServer = oNode.Attributes("NomeServer").Value
                                        NomeDataBase = oNode.Attributes("NomeDataBase").Value
                                        SIDOrganizzazione = New Guid(oNode.Attributes("SIDOrganizzazione").Value)
                                        SIDServizioEnterprise = New Guid(oNode.Attributes("SIDServizioEnterprise").Value)
                                    Catch ex As Exception
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                        SwMinVersionOK = False
                                        RestituisciOggettoLXO_local = 0
                                    End Try

                                ' A FORNITORE element fills SIDFornitore and the three shared
                                ' values.
                                Case TipiOggettoXML.FORNITORE
                                    Try
                                        NomeServer = oNode.Attributes("NomeServer").Value
                                        NomeDataBase = oNode.Attributes("NomeDataBase").Value
                                        SIDOrganizzazione = New Guid(oNode.Attributes("SIDOrganizzazione").Value)
                                        SIDFornitore = New Guid(oNode.Attributes("SIDFornitore").Value)
                                    Catch ex As Exception
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                        SwMinVersionOK = False
                                        RestituisciOggettoLXO_local = 0
                                    End Try

                                ' A CONTRATTO element fills SIDContratto and the three shared
                                ' values.
                                Case TipiOggettoXML.CONTRATTO
                                    Try
                                        NomeServer = oNode.Attributes("NomeServer").Value
                                        NomeDataBase = oNode.Attributes("NomeDataBase").Value
                                        SIDOrganizzazione = New Guid(oNode.Attributes("SIDOrganizzazione").Value)
                                        SIDContratto = New Guid(oNode.Attributes("SIDContratto").Value)
                                    Catch ex As Exception
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                        SwMinVersionOK = False
                                        RestituisciOggettoLXO_local = 0
                                    End Try

                            End Select
                        Else
                            ' The file needs a newer console, so 0 is set for this element. The
                            ' flag is not cleared here, so the scan goes on and a later acceptable
                            ' Oggetto element can still set the result.
                            RestituisciOggettoLXO_local = 0
                            ' The message is shown once for each too-new element. The version
                            ' output was written before this check, so after the call it holds the
                            ' requirement of the last Oggetto element read, whether accepted or
                            ' not.
                            MsgBox(My.Resources.Il_file_non_è_leggibile_da_questa_versione_di_LanleRix_Console_Per_leggere_questo_file_occorre_una_versione_di_LanleRix_Console_più_recente, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If

                    End If


                End If
            Loop

            ' Runs after a normal end of document and after either Exit Do, releasing the file.
            oXmlReader.Close()

        End If
        ' When the file does not exist, 0 is returned with no message shown.
        Return RestituisciOggettoLXO_local

    End Function

#End Region

End Module
