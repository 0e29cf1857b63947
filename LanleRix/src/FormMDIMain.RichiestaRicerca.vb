' Routes a structure-tree search request to search dialogs and list windows that match the
' database's version. One stored-procedure wrapper reads the version and then the application
' configuration. A Select Case on that version then picks one of six branches, each with its own
' dialog class and its own filter variables. Each dialog writes those variables back and returns a
' search kind, which a nested Select Case maps to a new list form parented to
' FinestraMDIMain_global. Every list follows the same order: set MdiParent, call
' ShowNoDialogConDati, and only on True pump messages, run the asynchronous load and give focus.
Imports System.Deployment.Application
Imports System.Drawing.Imaging

Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.SP

Imports LanleRix.ModuliComuni.LogicheComuni

Imports LanleRix.ImageControls.UC

Imports LanleRix.Forms

Imports LanleRix.Struttura


Partial Public Class FormMDIMain
    Inherits System.Windows.Forms.Form


#Region "Eventi"


    ''' <summary>
    ''' Answers a search request from the structure tree. It reads the server and database from the
    ''' selected node and opens the search dialog that fits that database's version. It then opens
    ''' the list window chosen in the dialog as an MDI child, with the entered filters, and starts
    ''' loading it. Every branch creates new dialog and list forms, so nothing is reused between
    ''' requests.
    ''' </summary>
    Private Sub Asset1_RichiestaRicerca(ByRef NodoStruttura As TreeNode) Handles Asset1.RichiestaRicerca

        ' Tag is Object, so NomeServer and NomeDatabase are looked up late-bound at run time. A
        ' node whose Tag lacks these members fails here rather than at compile time, and the late
        ' binding requires Option Strict Off for this file.
        Dim NomeServer As String = NodoStruttura.Tag.NomeServer
        ' NomeDatabase comes from the same Tag as NomeServer. The pair is passed unchanged to the
        ' version query, the configuration call and every ShowNoDialogConDati call below, as their
        ' first two arguments, so each list opens against the node's own server and database.
        Dim NomeDatabase As String = NodoStruttura.Tag.NomeDatabase

        ' One SP instance, built with this window's connection timeout, serves both the version
        ' query and the configuration read below. The list windows receive the same timeout as a
        ' separate argument.
        Dim DB As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        ' This value picks the branch and is also passed to the ticket and hardware lists. Several
        ' versions share one list form; for example FormElencoChiamateEreditato300 serves 3.0.0
        ' through 3.0.3. VersioneDB is the only version-specific argument those shared forms
        ' receive.
        Dim VersioneDB As System.Version = DB.VersioneRidottaDatabase(NomeServer, NomeDatabase)

        ' Called before the version branch, so it runs for every database version before any
        ' dialog opens. Its return value is not kept here.
        DB.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)

        ' Cases are tested top to bottom and the first match wins. Comparison uses System.Version
        ' ordering: major, then minor, then build, then revision, where an unset revision counts
        ' as -1 and so ranks below 0. For example, 2.9.9 is below 3.0.0 and takes the first
        ' branch. 3.0.1 hits its exact case. 3.0.3 falls inside the 3.0.2 To 3.0.3 range.
        Select Case VersioneDB

            'Database 2.5.0

            Case Is < New System.Version(3, 0, 0)

                ' The 250 dialog serves every version that compares below 3.0.0, not only 2.5.0,
                ' because the case is an open lower bound. A 1.x or 2.9 database therefore gets
                ' the same dialog and the same three list forms.
                Dim f250 As New FormRicercaElementi250
                ' These start empty, and the same variables are later handed to the list window.
                ' Whatever the dialog leaves in them is the filter set the list opens with, and a
                ' field the dialog does not set stays empty.
                Dim TestoTicket As String = ""
                Dim TestoHardware As String = ""
                Dim TestoPostazione As String = ""
                Dim TestoCliente As String = ""
                Dim TestoClientePostazione As String = ""
                ' In this branch only the ticket list receives TestoDescrizione, TestoCliente and
                ' TestoClientePostazione. The hardware and workstation calls below take
                ' TestoTicket and TestoHardware as their only text filters.
                Dim TestoDescrizione As String = ""

                ' The dialog takes TestoClientePostazione before TestoCliente. The ticket list
                ' below takes TestoPostazione, TestoCliente, TestoHardware, TestoClientePostazione
                ' instead. All of these are Strings passed by position, so a swapped argument
                ' still compiles and silently moves a filter into the wrong field. Match each call
                ' against its own signature, not against its neighbour.
                Dim Tipo As TipoRicerca = f250.ShowDialogConDati(NodoStruttura,
                                                                    Me.ConnectionTimeOut_internal,
                                                                    TestoTicket,
                                                                    TestoHardware,
                                                                    TestoPostazione,
                                                                    TestoClientePostazione,
                                                                    TestoCliente,
                                                                    TestoDescrizione)

                ' Only ticket, hardware and workstation searches exist for this version. There is
                ' no Case Else, so any other TipoRicerca value the dialog returns opens nothing.
                Select Case Tipo

                    ' Each ticket branch in this handler, from 2.5.0 to Case Else, passes the
                    ' fixed list kind TipoElencoChiamate.CHIAMATE_APERTE, whatever the dialog
                    ' filled in. The dialog therefore has no way to choose a different list kind
                    ' through this handler.
                    Case TipoRicerca.RICERCA_TICKET

                        ' Each Case block declares its own f, so the name repeats across branches
                        ' without conflict. The variable lives only until the end of this Case,
                        ' and the form stays reachable here only through its MdiParent link once
                        ' it has been shown.
                        Dim f As New FormElencoChiamateEreditato250

                        ' MdiParent is assigned before ShowNoDialogConDati is called, so the form
                        ' is already a child of the global MDI window by then.
                        f.MdiParent = FinestraMDIMain_global

                        ' Loading only starts when this returns True. On False the new form is
                        ' neither loaded nor focused by this handler.
                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 VersioneDB,
                                                 TestoTicket,
                                                 TestoPostazione,
                                                 TestoCliente,
                                                 TestoHardware,
                                                 TestoClientePostazione,
                                                 TestoDescrizione,
                                                 TipoElencoChiamate.CHIAMATE_APERTE,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_ticket,
                                                 False) = True Then

                            ' DoEvents processes pending window messages, so the new child can
                            ' paint before the load call below runs on this same thread.
                            Application.DoEvents()

                            ' The wait cursor is set on the MDI window only around the two calls
                            ' below. It is reset as soon as they return.
                            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                            ' The wait cursor is reset right after this call and Focus return. It
                            ' therefore covers only the time this call keeps the UI thread; any
                            ' work the call leaves running afterwards shows the default cursor.
                            f.CaricaTabellaStoricoChiamateAsincrona()
                            ' Focus is given after the load call returns, so the new list ends up
                            ' as the active child.
                            f.Focus()

                            ' The reset is a plain statement outside any Try/Finally. It runs only
                            ' when the load call and Focus return normally; an exception from
                            ' either leaves the wait cursor on the MDI window.
                            FinestraMDIMain_global.Cursor = Cursors.Default

                        End If

                    ' The hardware list receives only TestoTicket and TestoHardware.
                    ' TestoPostazione, TestoCliente, TestoClientePostazione and TestoDescrizione
                    ' from the dialog are not passed on.
                    Case TipoRicerca.RICERCA_HARDWARE

                        ' The 2.5.0 hardware form takes VersioneDB and Asset1, but unlike the
                        ' ticket form it gets no list-kind value. Its argument layout is shared by
                        ' every later hardware form up to 3.0.3.
                        Dim f As New FormElencoHardwareEreditato250
                        f.MdiParent = FinestraMDIMain_global

                        ' The order is server, database, timeout, VersioneDB, then TestoTicket
                        ' before TestoHardware, the progress bar, the list's resource, Asset1 and
                        ' the trailing False. Both text filters are Strings, so keep TestoTicket
                        ' first.
                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 VersioneDB,
                                                 TestoTicket,
                                                 TestoHardware,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_hardware,
                                                 Asset1, False) = True Then

                            ' DoEvents dispatches every queued message, user input included. Other
                            ' handlers of this window can therefore run at this point, before the
                            ' hardware load starts.
                            Application.DoEvents()

                            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                            ' CaricaTabellaHardwareAsincrona is reached only after
                            ' ShowNoDialogConDati returned True, so it always runs on a form that
                            ' has already received the server, database, timeout and filters.
                            f.CaricaTabellaHardwareAsincrona()
                            f.Focus()

                            FinestraMDIMain_global.Cursor = Cursors.Default

                        End If

                    ' The workstation search takes TestoTicket and TestoHardware as its filters.
                    ' TestoPostazione, which the dialog may have filled, is not among this call's
                    ' arguments.
                    Case TipoRicerca.RICERCA_POSTAZIONE

                        Dim f As New FormElencoPostazioniEreditato250
                        f.MdiParent = FinestraMDIMain_global

                        ' Unlike the ticket and hardware lists, the workstation list takes no
                        ' VersioneDB, so it cannot tell versions apart through this call.
                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 TestoTicket,
                                                 TestoHardware,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_postazioni,
                                                 Asset1, False) = True Then

                            Application.DoEvents()

                            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                            ' The workstation list's own load method,
                            ' CaricaTabellaPostazioniAsincrona, is started under the wait cursor
                            ' here. The 2.5.0, 3.0.0 and 3.0.1 branches wrap all three of their
                            ' loads this way.
                            f.CaricaTabellaPostazioniAsincrona()
                            f.Focus()

                            FinestraMDIMain_global.Cursor = Cursors.Default

                        End If

                End Select


                'Database 3.0.0
            Case New System.Version(3, 0, 0)

                ' Exact match on 3.0.0 only. All three lists use the 300 forms.
                Dim f300 As New FormRicercaElementi300
                ' Each branch declares fresh empty copies of its filters, so nothing typed in an
                ' earlier request or held in another branch's variables can reach this dialog.
                Dim TestoTicket As String = ""
                Dim TestoHardware As String = ""
                Dim TestoPostazione As String = ""
                Dim TestoCliente As String = ""
                Dim TestoClientePostazione As String = ""
                Dim TestoDescrizione As String = ""

                ' The 3.0.0 dialog uses the same eight-argument layout as the 2.5.0 one: node,
                ' timeout, then six Strings with TestoClientePostazione before TestoCliente. The
                ' list calls below therefore map the filters exactly as in the 2.5.0 branch.
                Dim Tipo As TipoRicerca = f300.ShowDialogConDati(NodoStruttura,
                                                                    Me.ConnectionTimeOut_internal,
                                                                    TestoTicket,
                                                                    TestoHardware,
                                                                    TestoPostazione,
                                                                    TestoClientePostazione,
                                                                    TestoCliente,
                                                                    TestoDescrizione)

                Select Case Tipo

                    Case TipoRicerca.RICERCA_TICKET

                        ' FormElencoChiamateEreditato300 is also used by the 3.0.1 and 3.0.2 to
                        ' 3.0.3 branches, each time with the same arguments. A change to its
                        ' ShowNoDialogConDati signature has to be mirrored in all three calls.
                        Dim f As New FormElencoChiamateEreditato300

                        f.MdiParent = FinestraMDIMain_global

                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 VersioneDB,
                                                 TestoTicket,
                                                 TestoPostazione,
                                                 TestoCliente,
                                                 TestoHardware,
                                                 TestoClientePostazione,
                                                 TestoDescrizione,
                                                 TipoElencoChiamate.CHIAMATE_APERTE,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_ticket,
                                                 False) = True Then

                            Application.DoEvents()

                            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                            f.CaricaTabellaStoricoChiamateAsincrona()
                            f.Focus()

                            FinestraMDIMain_global.Cursor = Cursors.Default

                        End If

                    Case TipoRicerca.RICERCA_HARDWARE

                        ' FormElencoHardwareEreditato300 serves the exact 3.0.0 and 3.0.1 cases.
                        ' From 3.0.2 the 302 hardware form is used instead, with the same argument
                        ' layout.
                        Dim f As New FormElencoHardwareEreditato300
                        f.MdiParent = FinestraMDIMain_global

                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 VersioneDB,
                                                 TestoTicket,
                                                 TestoHardware,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_hardware,
                                                 Asset1, False) = True Then

                            Application.DoEvents()

                            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                            f.CaricaTabellaHardwareAsincrona()
                            f.Focus()

                            FinestraMDIMain_global.Cursor = Cursors.Default

                        End If

                    Case TipoRicerca.RICERCA_POSTAZIONE

                        ' FormElencoPostazioniEreditato300 is used only when the version equals
                        ' 3.0.0. 3.0.1 and the 3.0.2 to 3.0.3 range each open their own
                        ' workstation form.
                        Dim f As New FormElencoPostazioniEreditato300
                        f.MdiParent = FinestraMDIMain_global

                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 TestoTicket,
                                                 TestoHardware,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_postazioni,
                                                 Asset1, False) = True Then

                            Application.DoEvents()

                            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                            f.CaricaTabellaPostazioniAsincrona()
                            f.Focus()

                            FinestraMDIMain_global.Cursor = Cursors.Default

                        End If

                End Select

                'Database 3.0.1
            Case New System.Version(3, 0, 1)


                ' Exact match on 3.0.1 only. It has its own dialog and workstation list, but the
                ' ticket and hardware lists are the 300 forms, which receive VersioneDB.
                Dim f301 As New FormRicercaElementi301
                Dim TestoTicket As String = ""
                Dim TestoHardware As String = ""
                Dim TestoPostazione As String = ""
                Dim TestoCliente As String = ""
                Dim TestoClientePostazione As String = ""
                Dim TestoDescrizione As String = ""

                ' f301 is a separate dialog class but takes the same eight arguments in the same
                ' order as f250 and f300. The filters it writes back reach the lists in exactly
                ' the same positions as in those branches.
                Dim Tipo As TipoRicerca = f301.ShowDialogConDati(NodoStruttura,
                                                                    Me.ConnectionTimeOut_internal,
                                                                    TestoTicket,
                                                                    TestoHardware,
                                                                    TestoPostazione,
                                                                    TestoClientePostazione,
                                                                    TestoCliente,
                                                                    TestoDescrizione)

                Select Case Tipo

                    Case TipoRicerca.RICERCA_TICKET

                        ' The 3.0.1 ticket and hardware cases use the same forms, arguments and
                        ' cursor handling as the 3.0.0 cases. Only the dialog and the workstation
                        ' form differ between the two branches.
                        Dim f As New FormElencoChiamateEreditato300

                        f.MdiParent = FinestraMDIMain_global

                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 VersioneDB,
                                                 TestoTicket,
                                                 TestoPostazione,
                                                 TestoCliente,
                                                 TestoHardware,
                                                 TestoClientePostazione,
                                                 TestoDescrizione,
                                                 TipoElencoChiamate.CHIAMATE_APERTE,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_ticket,
                                                 False) = True Then

                            Application.DoEvents()

                            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                            f.CaricaTabellaStoricoChiamateAsincrona()
                            f.Focus()

                            FinestraMDIMain_global.Cursor = Cursors.Default

                        End If

                    Case TipoRicerca.RICERCA_HARDWARE

                        Dim f As New FormElencoHardwareEreditato300

                        f.MdiParent = FinestraMDIMain_global

                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 VersioneDB,
                                                 TestoTicket,
                                                 TestoHardware,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_hardware,
                                                 Asset1, False) = True Then

                            Application.DoEvents()

                            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                            f.CaricaTabellaHardwareAsincrona()
                            f.Focus()

                            FinestraMDIMain_global.Cursor = Cursors.Default


                        End If

                    Case TipoRicerca.RICERCA_POSTAZIONE

                        ' FormElencoPostazioniEreditato301 is the one list form specific to 3.0.1.
                        ' Its call passes the same arguments as the 300 workstation call, still
                        ' without VersioneDB.
                        Dim f As New FormElencoPostazioniEreditato301
                        f.MdiParent = FinestraMDIMain_global

                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 TestoTicket,
                                                 TestoHardware,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_postazioni,
                                                 Asset1, False) = True Then

                            Application.DoEvents()

                            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                            f.CaricaTabellaPostazioniAsincrona()
                            f.Focus()

                            FinestraMDIMain_global.Cursor = Cursors.Default

                        End If

                End Select

                'Database 3.0.2 - 3.0.3

            Case New System.Version(3, 0, 2) To New System.Version(3, 0, 3)

                Dim f302 As New FormRicercaElementi302
                Dim TestoTicket As String = ""
                Dim TestoHardware As String = ""
                Dim TestoPostazione As String = ""
                Dim TestoCliente As String = ""
                Dim TestoClientePostazione As String = ""
                Dim TestoDescrizione As String = ""

                Dim Tipo As TipoRicerca = f302.ShowDialogConDati(NodoStruttura,
                                                                    Me.ConnectionTimeOut_internal,
                                                                    TestoTicket,
                                                                    TestoHardware,
                                                                    TestoPostazione,
                                                                    TestoClientePostazione,
                                                                    TestoCliente,
                                                                    TestoDescrizione)

                Select Case Tipo

                    Case TipoRicerca.RICERCA_TICKET

                        ' The ticket case still opens the 300 form. Only this branch's hardware
                        ' and workstation cases switch to 302 forms.
                        Dim f As New FormElencoChiamateEreditato300

                        f.MdiParent = FinestraMDIMain_global

                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 VersioneDB,
                                                 TestoTicket,
                                                 TestoPostazione,
                                                 TestoCliente,
                                                 TestoHardware,
                                                 TestoClientePostazione,
                                                 TestoDescrizione,
                                                 TipoElencoChiamate.CHIAMATE_APERTE,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_ticket,
                                                 False) = True Then

                            Application.DoEvents()

                            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                            f.CaricaTabellaStoricoChiamateAsincrona()
                            f.Focus()

                            FinestraMDIMain_global.Cursor = Cursors.Default

                        End If

                    Case TipoRicerca.RICERCA_HARDWARE

                        ' From 3.0.2 the hardware and workstation lists have 302 forms, while the
                        ' ticket list stays the 300 one. Unlike the ticket branch, these two
                        ' branches leave the cursor unchanged while loading.
                        Dim f As New FormElencoHardwareEreditato302

                        f.MdiParent = FinestraMDIMain_global

                        ' The 302 hardware form takes the same ten arguments in the same order as
                        ' the 250 and 300 hardware forms, with VersioneDB fourth and Asset1 before
                        ' the trailing False.
                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 VersioneDB,
                                                 TestoTicket,
                                                 TestoHardware,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_hardware,
                                                 Asset1, False) = True Then

                            Application.DoEvents()

                            f.CaricaTabellaHardwareAsincrona()
                            f.Focus()

                        End If

                    Case TipoRicerca.RICERCA_POSTAZIONE

                        ' FormElencoPostazioniEreditato302 is called exactly like the 300 and 301
                        ' workstation forms: no VersioneDB, and TestoTicket and TestoHardware as
                        ' the only text filters.
                        Dim f As New FormElencoPostazioniEreditato302
                        f.MdiParent = FinestraMDIMain_global

                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 TestoTicket,
                                                 TestoHardware,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_postazioni,
                                                 Asset1, False) = True Then

                            Application.DoEvents()

                            f.CaricaTabellaPostazioniAsincrona()
                            f.Focus()

                        End If

                End Select

                'Database 3.5.0
            Case New System.Version(3, 5, 0)


                ' From 3.5.0 the dialog adds Rubrica and fields for service, supplier, hardware
                ' type, model and contract. The search can also target enterprise services,
                ' suppliers and contracts.
                Dim f35 As New FormRicercaElementi350
                ' Rubrica and the text fields start at False and empty, and the same variables are
                ' handed on to whichever list is opened. Only the ticket list gets every field.
                ' The other lists get Rubrica, TestoServizio, TestoTicket and TestoHardware only.
                Dim Rubrica As Boolean = False
                ' Rubrica is the only Boolean among the filters. It comes right before
                ' TestoServizio in the dialog call and in every list call of this branch; only the
                ' ticket and hardware lists put VersioneDB in front of it.
                Dim TestoServizio As String = ""
                Dim TestoTicket As String = ""
                Dim TestoHardware As String = ""
                Dim TestoPostazione As String = ""
                Dim TestoFornitore As String = ""
                Dim TestoTipologiaHardware As String = ""
                Dim TestoModello As String = ""
                Dim TestoDescrizione As String = ""
                Dim TestoContratto As String = ""

                ' Node, timeout, Rubrica, then nine Strings in a fixed order. Unlike the 3.0.x
                ' dialogs, it takes no TestoCliente or TestoClientePostazione; the supplier,
                ' hardware-type, model and contract fields sit where those were.
                Dim Tipo As TipoRicerca = f35.ShowDialogConDati(NodoStruttura,
                                                                Me.ConnectionTimeOut_internal,
                                                                Rubrica,
                                                                TestoServizio,
                                                                TestoTicket,
                                                                TestoHardware,
                                                                TestoPostazione,
                                                                TestoFornitore,
                                                                TestoTipologiaHardware,
                                                                TestoModello,
                                                                TestoDescrizione,
                                                                TestoContratto)

                ' Six search kinds are handled here, twice as many as in the 3.0.x branches. With
                ' no inner Case Else, a kind outside these six opens no window.
                Select Case Tipo

                    ' Enterprise service search exists only in the 3.5.0 branch and in Case Else.
                    Case TipoRicerca.RICERCA_SERVIZIO_ENTERPRISE

                        ' Its load call, CaricaTabellaServiziEnterpriseAsincrona, runs without the
                        ' wait cursor. From 3.5.0 on, only the ticket lists set the wait cursor
                        ' around their load.
                        Dim f As New FormElencoServiziEnterpriseEreditato350

                        f.MdiParent = FinestraMDIMain_global

                        If f.ShowNoDialogConDati(NomeServer,
                                             NomeDatabase,
                                             Me.ConnectionTimeOut_internal,
                                             Rubrica,
                                             TestoServizio,
                                             TestoTicket,
                                             TestoHardware,
                                             Me.ProgressBarCaricamentoDati,
                                             My.Resources.Elenco_servizi_enterprise,
                                             Asset1, False) = True Then

                            Application.DoEvents()

                            f.CaricaTabellaServiziEnterpriseAsincrona()
                            f.Focus()

                        End If

                    Case TipoRicerca.RICERCA_TICKET

                        ' FormElencoChiamateEreditato350 is used only when the version equals
                        ' 3.5.0 exactly. Case Else opens its own 351 ticket form with the same
                        ' argument layout.
                        Dim f As New FormElencoChiamateEreditato350

                        f.MdiParent = FinestraMDIMain_global

                        ' Here Rubrica follows VersioneDB, then the ten text fields come in the
                        ' same order as the dialog's, then Asset1. This layout differs from the
                        ' 3.0.x ticket calls, so check it against FormElencoChiamateEreditato350
                        ' and not against the older calls.
                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 VersioneDB,
                                                 Rubrica,
                                                 TestoServizio,
                                                 TestoTicket,
                                                 TestoHardware,
                                                 TestoPostazione,
                                                 TestoFornitore,
                                                 TestoTipologiaHardware,
                                                 TestoModello,
                                                 TestoDescrizione,
                                                 TestoContratto,
                                                 TipoElencoChiamate.CHIAMATE_APERTE,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_ticket,
                                                 Asset1, False) = True Then

                            Application.DoEvents()

                            ' Like the earlier ticket cases, this one sets and resets the MDI
                            ' window's cursor around the load and focus calls. The other five
                            ' cases of this branch leave it untouched.
                            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                            f.CaricaTabellaStoricoChiamateAsincrona()
                            f.Focus()

                            FinestraMDIMain_global.Cursor = Cursors.Default

                        End If

                    Case TipoRicerca.RICERCA_HARDWARE

                        ' FormElencoHardwareEreditato350 is shared with Case Else. A change to its
                        ' signature affects both branches, and its VersioneDB argument carries
                        ' whichever version reached either one.
                        Dim f As New FormElencoHardwareEreditato350
                        ' From 3.5.0 the hardware list gets My.Resources.Elenco_oggetti_hardware
                        ' instead of the Elenco_hardware resource passed by the hardware lists of
                        ' the 3.0.x and earlier branches.
                        f.MdiParent = FinestraMDIMain_global

                        ' The hardware list here takes VersioneDB followed by Rubrica. The
                        ' workstation, supplier and contract lists below take Rubrica with no
                        ' VersioneDB.
                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 VersioneDB,
                                                 Rubrica,
                                                 TestoServizio,
                                                 TestoTicket,
                                                 TestoHardware,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_oggetti_hardware,
                                                 Asset1, False) = True Then

                            Application.DoEvents()

                            f.CaricaTabellaHardwareAsincrona()
                            f.Focus()

                        End If

                    Case TipoRicerca.RICERCA_POSTAZIONE

                        ' FormElencoPostazioniEreditato350 is used only for 3.5.0. Case Else opens
                        ' FormElencoPostazioniEreditato351 with the same arguments.
                        Dim f As New FormElencoPostazioniEreditato350
                        f.MdiParent = FinestraMDIMain_global

                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 Rubrica,
                                                 TestoServizio,
                                                 TestoTicket,
                                                 TestoHardware,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_oggetti_hardware,
                                                 Asset1, False) = True Then

                            Application.DoEvents()

                            f.CaricaTabellaPostazioniAsincrona()
                            f.Focus()

                        End If

                    Case TipoRicerca.RICERCA_FORNITORE

                        ' RICERCA_FORNITORE is handled only in the 3.5.0 branch and in Case Else,
                        ' both with FormElencoFornitoriEreditato350. In the older branches' inner
                        ' Select Case that kind matches nothing, so no window opens.
                        Dim f As New FormElencoFornitoriEreditato350
                        f.MdiParent = FinestraMDIMain_global

                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 Rubrica,
                                                 TestoServizio,
                                                 TestoTicket,
                                                 TestoHardware,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_fornitori,
                                                 Asset1, False) = True Then

                            Application.DoEvents()

                            ' The supplier list loads through CaricaTabellaFornitoriAsincrona, and
                            ' focus is given only after that call returns.
                            f.CaricaTabellaFornitoriAsincrona()
                            f.Focus()

                        End If

                    Case TipoRicerca.RICERCA_CONTRATTO


                        ' Like the supplier search, RICERCA_CONTRATTO exists only here and in Case
                        ' Else, and both open FormElencoContrattiEreditato350 with Rubrica,
                        ' TestoServizio, TestoTicket and TestoHardware as filters.
                        Dim f As New FormElencoContrattiEreditato350
                        f.MdiParent = FinestraMDIMain_global

                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 Rubrica,
                                                 TestoServizio,
                                                 TestoTicket,
                                                 TestoHardware,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_contratti,
                                                 Asset1, False) = True Then

                            Application.DoEvents()

                            f.CaricaTabellaContrattiAsincrona()
                            f.Focus()

                        End If

                End Select

            Case Else

                ' With the 351 dialog in Case Else, every version above 3.5.0 opens it without any
                ' further check. So does each of the in-between values above.
                Dim f351 As New FormRicercaElementi351
                ' Same fields and starting values as the 3.5.0 branch. The 3.5.1 dialog is called
                ' with the same argument order as the 3.5.0 one.
                Dim Rubrica As Boolean = False
                Dim TestoServizio As String = ""
                Dim TestoTicket As String = ""
                Dim TestoHardware As String = ""
                Dim TestoPostazione As String = ""
                Dim TestoFornitore As String = ""
                Dim TestoTipologiaHardware As String = ""
                Dim TestoModello As String = ""
                Dim TestoDescrizione As String = ""
                Dim TestoContratto As String = ""

                Dim Tipo As TipoRicerca = f351.ShowDialogConDati(NodoStruttura,
                                                             Me.ConnectionTimeOut_internal,
                                                             Rubrica,
                                                             TestoServizio,
                                                             TestoTicket,
                                                             TestoHardware,
                                                             TestoPostazione,
                                                             TestoFornitore,
                                                             TestoTipologiaHardware,
                                                             TestoModello,
                                                             TestoDescrizione,
                                                             TestoContratto)

                ' The same six search kinds as in the 3.5.0 branch, again with no inner Case Else,
                ' so any other kind the 351 dialog returns opens nothing.
                Select Case Tipo

                    ' Under the 3.5.1 dialog, enterprise services, hardware, suppliers and
                    ' contracts reuse the 350 list forms.
                    Case TipoRicerca.RICERCA_SERVIZIO_ENTERPRISE

                        Dim f As New FormElencoServiziEnterpriseEreditato350
                        f.MdiParent = FinestraMDIMain_global

                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 Rubrica,
                                                 TestoServizio,
                                                 TestoTicket,
                                                 TestoHardware,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_servizi_enterprise,
                                                 Asset1, False) = True Then

                            Application.DoEvents()

                            f.CaricaTabellaServiziEnterpriseAsincrona()
                            f.Focus()

                        End If

                    Case TipoRicerca.RICERCA_TICKET

                        ' The ticket list has its own 351 form, called with the same argument
                        ' layout as the 350 ticket call.
                        Dim f As New FormElencoChiamateEreditato351

                        f.MdiParent = FinestraMDIMain_global

                        ' Same nineteen-argument layout as the 3.5.0 ticket call: server,
                        ' database, timeout, VersioneDB, Rubrica, nine Strings, the list kind,
                        ' progress bar, resource, Asset1 and False. Keep the two calls in step.
                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 VersioneDB,
                                                 Rubrica,
                                                 TestoServizio,
                                                 TestoTicket,
                                                 TestoHardware,
                                                 TestoPostazione,
                                                 TestoFornitore,
                                                 TestoTipologiaHardware,
                                                 TestoModello,
                                                 TestoDescrizione,
                                                 TestoContratto,
                                                 TipoElencoChiamate.CHIAMATE_APERTE,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_ticket,
                                                 Asset1, False) = True Then

                            Application.DoEvents()

                            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                            f.CaricaTabellaStoricoChiamateAsincrona()
                            f.Focus()

                            FinestraMDIMain_global.Cursor = Cursors.Default

                        End If

                    Case TipoRicerca.RICERCA_HARDWARE

                        ' Identical to the 3.5.0 hardware call, resource included. Only the
                        ' VersioneDB value differs here, since it holds whatever version reached
                        ' Case Else.
                        Dim f As New FormElencoHardwareEreditato350
                        f.MdiParent = FinestraMDIMain_global

                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 VersioneDB,
                                                 Rubrica,
                                                 TestoServizio,
                                                 TestoTicket,
                                                 TestoHardware,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_oggetti_hardware,
                                                 Asset1, False) = True Then

                            Application.DoEvents()

                            f.CaricaTabellaHardwareAsincrona()
                            f.Focus()

                        End If

                    Case TipoRicerca.RICERCA_POSTAZIONE

                        ' The workstation list has its own 351 form. Its arguments match the 350
                        ' workstation call and include no VersioneDB.
                        Dim f As New FormElencoPostazioniEreditato351
                        f.MdiParent = FinestraMDIMain_global

                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 Rubrica,
                                                 TestoServizio,
                                                 TestoTicket,
                                                 TestoHardware,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_oggetti_hardware,
                                                 Asset1, False) = True Then

                            Application.DoEvents()

                            ' CaricaTabellaPostazioniAsincrona is called on the 351 workstation
                            ' form here, so that form exposes the same load method as every
                            ' earlier workstation form.
                            f.CaricaTabellaPostazioniAsincrona()
                            f.Focus()

                        End If

                    Case TipoRicerca.RICERCA_FORNITORE

                        Dim f As New FormElencoFornitoriEreditato350

                        f.MdiParent = FinestraMDIMain_global

                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 Rubrica,
                                                 TestoServizio,
                                                 TestoTicket,
                                                 TestoHardware,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_fornitori,
                                                 Asset1, False) = True Then

                            Application.DoEvents()

                            ' The supplier list loads without the wait cursor, as in the 3.5.0
                            ' branch, and takes focus once the load call returns.
                            f.CaricaTabellaFornitoriAsincrona()
                            f.Focus()

                        End If

                    Case TipoRicerca.RICERCA_CONTRATTO

                        Dim f As New FormElencoContrattiEreditato350
                        f.MdiParent = FinestraMDIMain_global

                        If f.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 Me.ConnectionTimeOut_internal,
                                                 Rubrica,
                                                 TestoServizio,
                                                 TestoTicket,
                                                 TestoHardware,
                                                 Me.ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_contratti,
                                                 Asset1, False) = True Then

                            Application.DoEvents()

                            ' CaricaTabellaContrattiAsincrona is the last load in this handler.
                            ' Like every list here, it runs only after ShowNoDialogConDati
                            ' returned True and the pending messages were pumped.
                            f.CaricaTabellaContrattiAsincrona()
                            f.Focus()

                        End If

                End Select

        End Select

    End Sub


#End Region 'Eventi


End Class ' Partial Public Class FormMDIMain
