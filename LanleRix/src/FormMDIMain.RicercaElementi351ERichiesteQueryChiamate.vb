' Opens MDI child list windows, either from the search dialog or in answer to requests raised by
' the Asset1 component. RicercaElementi351 shows a modal search dialog. It then opens the list
' form that matches the kind of search returned, forwarding whatever SQL fragments the dialog left
' in its local variables. Each Asset1 handler follows the same order of calls: create a list form,
' parent it to FinestraMDIMain_global, pass the connection data and SQL to ShowNoDialogConDati,
' and only when that returns True start the asynchronous table load and give the form focus. The
' handlers for calls choose the form class either by database version (the 250 variants) or by the
' event variant (350, 351). The main window shares ProgressBarCaricamentoDati with every child it
' opens, and passes Asset1 to most of them.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

Imports LanleRix.Registry

Imports LanleRix.Struttura
Imports LanleRix.Forms

Imports LanleRix.ModuliStampa
Imports System.Data.SqlClient
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.DBM
Imports LanleRix.Email
Imports System.Net.Mail
Imports System.Security.Cryptography.Pkcs
Imports LanleRix.Cryptography
Imports System.ServiceProcess
Imports System.Security
Imports LanleRix.ConfigurazioneConnettore
Imports LanleRix.Email.Pop3
Imports LanleRix.Email.Imap
Imports LanleRix.Strumenti
Imports Microsoft.Win32.TaskScheduler
Imports LanleRix.ModuliAssistenzaRemota
Imports LanleRix.Caches
Imports LanleRix.Components

Partial Public Class FormMDIMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs a search against one server and database, then opens the list window that matches the
    ''' kind of search the user picked. If the dialog returns any TipoRicerca value not handled
    ''' below, the method ends without opening anything.
    ''' </summary>
    Public Sub RicercaElementi351(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDatabase As Version)

        ' The distinct flag and the nine SQL fragment strings start as False and empty. They go to
        ' the search dialog, and the same variables are then forwarded to the list form, so the
        ' list form sees whatever values they hold once the dialog has returned.
        Dim SwSelectWithDistinct As Boolean = False
        Dim StringaFromSQL As String = ""
        Dim StringaJoinSQL As String = ""
        Dim StringaWhereSQL As String = ""
        ' These are the two fallback sets, "ApertePiùMie" and "SoloMie", each with a FROM, a JOIN
        ' and a WHERE string. Only the ticket case forwards them; every other case uses just the
        ' main three strings.
        Dim StringaFromSQLFallBackApertePiùMie As String = ""
        Dim StringaJoinSQLFallBackApertePiùMie As String = ""
        Dim StringaWhereSQLFallBackApertePiùMie As String = ""
        Dim StringaFromSQLFallBackSoloMie As String = ""
        Dim StringaJoinSQLFallBackSoloMie As String = ""
        Dim StringaWhereSQLFallBackSoloMie As String = ""
        Dim Risultato As TipoRicerca

        Dim FormRicerca As New FormRicercaElementi351

        ' The TreeNode is built here instead of being taken from the structure tree. Its Tag is a
        ' TipoNodo of kind DataBase that carries the server and database names the dialog needs.
        Dim Nodo As New TreeNode

        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.DataBase)
        ' Tag is declared as Object, so these member assignments are late-bound. They resolve only
        ' because Tag was set to a TipoNodo on the line above.
        Nodo.Tag.NomeServer = NomeServer
        Nodo.Tag.NomeDatabase = NomeDatabase

        ' The returned TipoRicerca alone decides which list form opens below.
        Risultato = FormRicerca.ShowDialogConDati(Nodo, ConnectionTimeOut, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, StringaFromSQLFallBackApertePiùMie, StringaJoinSQLFallBackApertePiùMie, StringaWhereSQLFallBackApertePiùMie, StringaFromSQLFallBackSoloMie, StringaJoinSQLFallBackSoloMie, StringaWhereSQLFallBackSoloMie)

        Select Case Risultato

            ' The enterprise services list does not receive VersioneDatabase, while the ticket and
            ' hardware lists do.
            Case TipoRicerca.RICERCA_SERVIZIO_ENTERPRISE

                Dim Form As New FormElencoServiziEnterpriseEreditato350

                ' The MDI parent is set before the form is shown, so the window opens inside the
                ' main window rather than as a separate top-level form.
                Form.MdiParent = FinestraMDIMain_global

                ' The load is started only when ShowNoDialogConDati returns True. On any other
                ' result, the form is left as it is and no data load begins.
                If Form.ShowNoDialogConDati(NomeServer, NomeDatabase, ConnectionTimeOut, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, My.Resources.Elenco_servizi_enterprise, Asset1, False) = True Then

                    ' DoEvents lets pending window messages, such as painting the newly shown
                    ' child, run before the load call starts.
                    Application.DoEvents()

                    ' The wait cursor is set on the main window around the load call and restored
                    ' after focus. The enterprise, ticket, supplier and contract cases do this;
                    ' the hardware and workstation cases do not.
                    FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                    Form.CaricaTabellaServiziEnterpriseAsincrona()

                    Form.Focus()

                    FinestraMDIMain_global.Cursor = Cursors.Default

                End If

            ' The ticket case opens the 351 calls list in CHIAMATE_APERTE mode. It is the only
            ' case that passes the database version together with both fallback sets of SQL
            ' fragments.
            Case TipoRicerca.RICERCA_TICKET

                Dim Form As New FormElencoChiamateEreditato351

                Form.MdiParent = FinestraMDIMain_global

                If Form.ShowNoDialogConDati(NomeServer, NomeDatabase, ConnectionTimeOut, VersioneDatabase, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, StringaFromSQLFallBackApertePiùMie, StringaJoinSQLFallBackApertePiùMie, StringaWhereSQLFallBackApertePiùMie, StringaFromSQLFallBackSoloMie, StringaJoinSQLFallBackSoloMie, StringaWhereSQLFallBackSoloMie, TipoElencoChiamate.CHIAMATE_APERTE, ProgressBarCaricamentoDati, My.Resources.Elenco_ticket, Asset1, False) = True Then

                    Application.DoEvents()

                    FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                    Form.CaricaTabellaStoricoChiamateAsincrona()

                    Form.Focus()

                    FinestraMDIMain_global.Cursor = Cursors.Default

                End If

            ' The hardware case passes VersioneDatabase like the ticket case, but it does not
            ' switch the cursor.
            Case TipoRicerca.RICERCA_HARDWARE

                Dim Form As New FormElencoHardwareEreditato350

                Form.MdiParent = FinestraMDIMain_global

                If Form.ShowNoDialogConDati(NomeServer, NomeDatabase, ConnectionTimeOut, VersioneDatabase, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, My.Resources.Elenco_oggetti, Asset1, False) = True Then

                    Application.DoEvents()

                    Form.CaricaTabellaHardwareAsincrona()

                    Form.Focus()

                End If

            ' The workstation list gets the same arguments as the enterprise list, but it has no
            ' cursor change.
            Case TipoRicerca.RICERCA_POSTAZIONE

                Dim Form As New FormElencoPostazioniEreditato351

                Form.MdiParent = FinestraMDIMain_global

                If Form.ShowNoDialogConDati(NomeServer, NomeDatabase, ConnectionTimeOut, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, My.Resources.Elenco_postazioni, Asset1, False) = True Then

                    Application.DoEvents()

                    Form.CaricaTabellaPostazioniAsincrona()

                    Form.Focus()

                End If

            ' The supplier case mirrors the enterprise case: same argument shape, with the wait
            ' cursor around the load.
            Case TipoRicerca.RICERCA_FORNITORE

                Dim Form As New FormElencoFornitoriEreditato350

                Form.MdiParent = FinestraMDIMain_global

                If Form.ShowNoDialogConDati(NomeServer, NomeDatabase, ConnectionTimeOut, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, My.Resources.Elenco_fornitori, Asset1, False) = True Then

                    Application.DoEvents()

                    FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                    Form.CaricaTabellaFornitoriAsincrona()

                    Form.Focus()

                    FinestraMDIMain_global.Cursor = Cursors.Default

                End If

            ' The contract case has the same shape as the supplier case, with only the form class,
            ' the title resource and the load method changed.
            Case TipoRicerca.RICERCA_CONTRATTO

                Dim Form As New FormElencoContrattiEreditato350

                Form.MdiParent = FinestraMDIMain_global

                If Form.ShowNoDialogConDati(NomeServer, NomeDatabase, ConnectionTimeOut, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, My.Resources.Elenco_contratti, Asset1, False) = True Then

                    Application.DoEvents()

                    FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                    Form.CaricaTabellaContrattiAsincrona()

                    Form.Focus()

                    FinestraMDIMain_global.Cursor = Cursors.Default

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Each time Asset1 reports a completed database activation, its Albero tree is passed to
    ''' ModuloChiaviRegistro.ScriviChiaveCurrentUserGarbeVoConnessioni. This way, what is saved
    ''' there follows every activation.
    ''' </summary>
    Private Sub Asset1_AttivazioneDatabaseCompletata() Handles Asset1.AttivazioneDatabaseCompletata
        ModuloChiaviRegistro.ScriviChiaveCurrentUserGarbeVoConnessioni(Asset1.Albero)
    End Sub

    ''' <summary>
    ''' Asset1 supplies ready-made count and query SQL here, not FROM/JOIN/WHERE fragments. These
    ''' are forwarded with the connector GUID and the connector server name. Unlike the search path,
    ''' there is no DoEvents before the load.
    ''' </summary>
    Private Sub Asset1_RichiestaListaApprovazioneOggettiHardware(ByVal GUIDConnettore As Guid, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal NomeServerConnettore As String, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaListaApprovazioneOggettiHardware

        Dim Form As New FormElencoConnettoreOpenListaDiApprovazioneOggetti

        Form.MdiParent = FinestraMDIMain_global

        If Form.ShowNoDialogConDati(GUIDConnettore, NomeServer, NomeDataBase, ConnectionTimeOut, NomeServerConnettore, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1) = True Then

            Form.CaricaTabellaApprovazioniAsincrona()

            Form.Focus()

        End If

    End Sub

    ''' <summary>
    ''' This is the workstation counterpart of the hardware approval handler. Only the form class
    ''' differs, and both start the same CaricaTabellaApprovazioniAsincrona load.
    ''' </summary>
    Private Sub Asset1_RichiestaListaApprovazionePostazioni(ByVal GUIDConnettore As Guid, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal NomeServerConnettore As String, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaListaApprovazionePostazioni

        Dim Form As New FormElencoConnettoreOpenListaDiApprovazionePostazioni

        Form.MdiParent = FinestraMDIMain_global

        If Form.ShowNoDialogConDati(GUIDConnettore, NomeServer, NomeDataBase, ConnectionTimeOut, NomeServerConnettore, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1) = True Then

            Form.CaricaTabellaApprovazioniAsincrona()

            Form.Focus()

        End If

    End Sub

    ''' <summary>
    ''' The mail error log form receives count and query SQL but not Asset1, so it gets no reference
    ''' back to the component that raised the request.
    ''' </summary>
    Private Sub Asset1_RichiestaLogErroriMail(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaLogErroriMail

        Dim Form As New FormElencoLogInvioMailEreditato

        Form.MdiParent = FinestraMDIMain_global

        If Form.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra) = True Then

            Form.CaricaTabellaLogAsincrona()

            Form.Focus()

        End If

    End Sub

    ''' <summary>
    ''' The template list receives only the connection data and the progress bar. It gets no SQL
    ''' strings and no title, so its query and caption come from the form itself.
    ''' </summary>
    Private Sub Asset1_RichiestaElencoTemplateMail(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short) Handles Asset1.RichiestaElencoTemplateMail

        Dim Form As New FormElencoTemplateMailEreditato

        Form.MdiParent = FinestraMDIMain_global

        If Form.ShowNoDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, ProgressBarCaricamentoDati) = True Then

            Form.CaricaTabellaModelliMessaggioAsincrona()

            Form.Focus()

        End If

    End Sub

    ''' <summary>
    ''' The sent-mail list receives ready-made count and query SQL and a title, with the same
    ''' argument shape as the error log handler.
    ''' </summary>
    Private Sub Asset1_RichiestaPostaInviata(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaPostaInviata

        Dim Form As New FormElencoPostaInviataEreditato

        Form.MdiParent = FinestraMDIMain_global

        If Form.ShowNoDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra) = True Then

            Form.CaricaTabellaPostaInviataAsincrona()

            Form.Focus()

        End If

    End Sub

    ''' <summary>
    ''' For the older calls list, Asset1 passes complete count and query strings, each with an
    ''' "ApertePiùMie" and a "SoloMie" fallback, instead of fragments.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryChiamateAperte250(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal VersioneDataBase As Version, ByVal StringaCountSQL As String, ByVal StringaCountSQLFallBackApertePiùMie As String, ByVal StringaCountSQLFallBackSoloMie As String, ByVal StringaQuerySQL As String, ByVal StringaQuerySQLFallBackApertePiùMie As String, ByVal StringaQuerySQLFallBackSoloMie As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryChiamateAperte250

        ' The form class is chosen by database version. Below 3.0.0 the 250 form opens; from 3.0.0
        ' to 3.0.3 inclusive the 300 form opens; any higher version opens nothing. For example,
        ' 2.9 opens the 250 form and 3.0.2 opens the 300 form, while 3.1 falls through with no
        ' window.
        Select Case VersioneDataBase

            Case Is < New Version(3, 0, 0)

                Dim Form As New FormElencoChiamateEreditato250

                Form.MdiParent = FinestraMDIMain_global

                If Form.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, VersioneDataBase, StringaCountSQL, StringaCountSQLFallBackApertePiùMie, StringaCountSQLFallBackSoloMie, StringaQuerySQL, StringaQuerySQLFallBackApertePiùMie, StringaQuerySQLFallBackSoloMie, TipoElencoChiamate.CHIAMATE_APERTE, ProgressBarCaricamentoDati, TitoloFinestra, False) = True Then

                    Form.CaricaTabellaStoricoChiamateAsincrona()

                    Form.Focus()

                End If

            Case New Version(3, 0, 0) To New Version(3, 0, 3)

                Dim Form As New FormElencoChiamateEreditato300

                Form.MdiParent = FinestraMDIMain_global

                ' The 300 form takes exactly the same arguments as the 250 form, so the two
                ' branches differ only in the class they create.
                If Form.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, VersioneDataBase, StringaCountSQL, StringaCountSQLFallBackApertePiùMie, StringaCountSQLFallBackSoloMie, StringaQuerySQL, StringaQuerySQLFallBackApertePiùMie, StringaQuerySQLFallBackSoloMie, TipoElencoChiamate.CHIAMATE_APERTE, ProgressBarCaricamentoDati, TitoloFinestra, False) = True Then

                    Form.CaricaTabellaStoricoChiamateAsincrona()

                    Form.Focus()

                End If

        End Select

    End Sub

    ''' <summary>
    ''' There is no version check in this handler; the event variant alone selects the 350 form. It
    ''' receives the distinct flag and FROM/JOIN/WHERE fragments in the same layout as the search
    ''' path, and it passes Asset1 on.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryChiamateAperte350(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal VersioneDataBase As Version, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal StringaFromSQLFallBackApertePiùMie As String, ByVal StringaJoinSQLFallBackApertePiùMie As String, ByVal StringaWhereSQLFallBackApertePiùMie As String, ByVal StringaFromSQLFallBackSoloMie As String, ByVal StringaJoinSQLFallBackSoloMie As String, ByVal StringaWhereSQLFallBackSoloMie As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryChiamateAperte350

        Dim Form As New FormElencoChiamateEreditato350

        Form.MdiParent = FinestraMDIMain_global

        If Form.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, VersioneDataBase, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, StringaFromSQLFallBackApertePiùMie, StringaJoinSQLFallBackApertePiùMie, StringaWhereSQLFallBackApertePiùMie, StringaFromSQLFallBackSoloMie, StringaJoinSQLFallBackSoloMie, StringaWhereSQLFallBackSoloMie, TipoElencoChiamate.CHIAMATE_APERTE, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) = True Then

            Form.CaricaTabellaStoricoChiamateAsincrona()

            Form.Focus()

        End If

    End Sub

    ''' <summary>
    ''' This is identical to the 350 handler except that it creates the 351 form, the same class
    ''' RicercaElementi351 uses for ticket searches.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryChiamateAperte351(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal VersioneDataBase As Version, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal StringaFromSQLFallBackApertePiùMie As String, ByVal StringaJoinSQLFallBackApertePiùMie As String, ByVal StringaWhereSQLFallBackApertePiùMie As String, ByVal StringaFromSQLFallBackSoloMie As String, ByVal StringaJoinSQLFallBackSoloMie As String, ByVal StringaWhereSQLFallBackSoloMie As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryChiamateAperte351

        Dim Form As New FormElencoChiamateEreditato351

        Form.MdiParent = FinestraMDIMain_global

        If Form.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, VersioneDataBase, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, StringaFromSQLFallBackApertePiùMie, StringaJoinSQLFallBackApertePiùMie, StringaWhereSQLFallBackApertePiùMie, StringaFromSQLFallBackSoloMie, StringaJoinSQLFallBackSoloMie, StringaWhereSQLFallBackSoloMie, TipoElencoChiamate.CHIAMATE_APERTE, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) = True Then

            Form.CaricaTabellaStoricoChiamateAsincrona()

            Form.Focus()

        End If

    End Sub

    ''' <summary>
    ''' This is the closed-calls counterpart of the 250 open-calls handler. The first fallback set
    ''' is "Chiuse" instead of "ApertePiùMie", and the mode passed is CHIAMATE_CHIUSE. The version
    ''' ranges and the silent fall-through above 3.0.3 are the same.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryChiamateChiuse250(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal VersioneDataBase As Version, ByVal StringaCountSQL As String, ByVal StringaCountSQLFallBackChiuse As String, ByVal StringaCountSQLFallBackSoloMie As String, ByVal StringaQuerySQL As String, ByVal StringaQuerySQLFallBackChiuse As String, ByVal StringaQuerySQLFallBackSoloMie As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryChiamateChiuse250

        Select Case VersioneDataBase

            Case Is < New Version(3, 0, 0)

                Dim Form As New FormElencoChiamateEreditato250

                Form.MdiParent = FinestraMDIMain_global

                ' Even with CHIAMATE_CHIUSE, the form runs the same
                ' CaricaTabellaStoricoChiamateAsincrona load used for open calls, so the mode
                ' argument is what tells the two lists apart.
                If Form.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, VersioneDataBase, StringaCountSQL, StringaCountSQLFallBackChiuse, StringaCountSQLFallBackSoloMie, StringaQuerySQL, StringaQuerySQLFallBackChiuse, StringaQuerySQLFallBackSoloMie, TipoElencoChiamate.CHIAMATE_CHIUSE, ProgressBarCaricamentoDati, TitoloFinestra, False) = True Then

                    Form.CaricaTabellaStoricoChiamateAsincrona()

                    Form.Focus()

                End If

            Case New Version(3, 0, 0) To New Version(3, 0, 3)

                Dim Form As New FormElencoChiamateEreditato300

                Form.MdiParent = FinestraMDIMain_global

                If Form.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, VersioneDataBase, StringaCountSQL, StringaCountSQLFallBackChiuse, StringaCountSQLFallBackSoloMie, StringaQuerySQL, StringaQuerySQLFallBackChiuse, StringaQuerySQLFallBackSoloMie, TipoElencoChiamate.CHIAMATE_CHIUSE, ProgressBarCaricamentoDati, TitoloFinestra, False) = True Then

                    Form.CaricaTabellaStoricoChiamateAsincrona()

                    Form.Focus()

                End If

        End Select

    End Sub

    ''' <summary>
    ''' This is the closed-calls version of the 350 handler. The "Chiuse" fragment set takes the
    ''' place of "ApertePiùMie", with no version check.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryChiamateChiuse350(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal VersioneDataBase As Version, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal StringaFromSQLFallBackChiuse As String, ByVal StringaJoinSQLFallBackChiuse As String, ByVal StringaWhereSQLFallBackChiuse As String, ByVal StringaFromSQLFallBackSoloMie As String, ByVal StringaJoinSQLFallBackSoloMie As String, ByVal StringaWhereSQLFallBackSoloMie As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryChiamateChiuse350

        Dim Form As New FormElencoChiamateEreditato350

        Form.MdiParent = FinestraMDIMain_global

        If Form.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, VersioneDataBase, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, StringaFromSQLFallBackChiuse, StringaJoinSQLFallBackChiuse, StringaWhereSQLFallBackChiuse, StringaFromSQLFallBackSoloMie, StringaJoinSQLFallBackSoloMie, StringaWhereSQLFallBackSoloMie, TipoElencoChiamate.CHIAMATE_CHIUSE, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) = True Then

            Form.CaricaTabellaStoricoChiamateAsincrona()

            Form.Focus()

        End If

    End Sub

    ''' <summary>
    ''' This is the closed-calls version of the 351 handler, with the same argument order as the 350
    ''' one.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryChiamateChiuse351(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal VersioneDataBase As Version, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal StringaFromSQLFallBackChiuse As String, ByVal StringaJoinSQLFallBackChiuse As String, ByVal StringaWhereSQLFallBackChiuse As String, ByVal StringaFromSQLFallBackSoloMie As String, ByVal StringaJoinSQLFallBackSoloMie As String, ByVal StringaWhereSQLFallBackSoloMie As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryChiamateChiuse351

        Dim Form As New FormElencoChiamateEreditato351

        Form.MdiParent = FinestraMDIMain_global

        If Form.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, VersioneDataBase, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, StringaFromSQLFallBackChiuse, StringaJoinSQLFallBackChiuse, StringaWhereSQLFallBackChiuse, StringaFromSQLFallBackSoloMie, StringaJoinSQLFallBackSoloMie, StringaWhereSQLFallBackSoloMie, TipoElencoChiamate.CHIAMATE_CHIUSE, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) = True Then

            Form.CaricaTabellaStoricoChiamateAsincrona()

            Form.Focus()

        End If

    End Sub

    ''' <summary>
    ''' The version arrives first in this event's signature but is not forwarded, since the
    ''' enterprise form's ShowNoDialogConDati takes no version. DoEvents runs before the load, but
    ''' the cursor is not changed, unlike the enterprise case in RicercaElementi351.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryServiziEnterprise350(ByVal VersioneDatabase As Version, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryServiziEnterprise350

        Dim Form As New FormElencoServiziEnterpriseEreditato350

        Form.MdiParent = FinestraMDIMain_global

        If Form.ShowNoDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) = True Then

            Application.DoEvents()

            Form.CaricaTabellaServiziEnterpriseAsincrona()

            Form.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Like the enterprise handler, this receives fragments plus a title and forwards Asset1. It
    ''' also calls DoEvents before the load without switching to the wait cursor.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryFornitori350(ByVal VersioneDatabase As Version, ByVal NomeServer As String, _
                                                  ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                                                  ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, _
                                                  ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, _
                                                  ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryFornitori350

        Dim Form As New FormElencoFornitoriEreditato350

        Form.MdiParent = FinestraMDIMain_global

        ' The caption comes from the event's TitoloFinestra rather than a resource string, which
        ' is the only argument that differs from the supplier case in RicercaElementi351.
        If Form.ShowNoDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, _
                                    ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) = True Then

            Application.DoEvents()

            Form.CaricaTabellaFornitoriAsincrona()

            Form.Focus()

        End If

    End Sub

End Class
