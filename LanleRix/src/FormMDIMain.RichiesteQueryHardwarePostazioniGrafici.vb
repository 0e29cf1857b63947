' Turns query requests raised by Asset1 into open list or chart windows that sit inside the main
' window. Each handler creates a new window, sets its MdiParent to the global main window, and
' passes server, database, timeout, the SQL text and the form's ProgressBarCaricamentoDati to
' ShowNoDialogConDati. Only when that call returns True does it call the window's asynchronous
' load method and focus the window. Where the database schema changes the query shape, a Select
' Case on a Version chooses the window class, and one handler reads that version from the database
' itself. Cursor handling differs from handler to handler: some set the wait cursor on the global
' main window, some on this form, and some not at all.
Imports LanleRix.DBM
Imports LanleRix.ConfigurazioneConnettore
Imports LanleRix.ConfigurazioneConnettore.SLA
Imports LanleRix.Forms
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls
Imports LanleRix.Registro
Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura
Imports LanleRix.ModuliStampa
Imports LanleRix.IconeHardware
Imports Microsoft.Web.Administration
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.ServiceProcess
Imports System.Data.SqlClient

Partial Public Class FormMDIMain
    Inherits System.Windows.Forms.Form

#Region "Variabili e costanti interne"

#End Region 'Variabili e costanti interne

    ''' <summary>
    ''' No version branch here because the event name already fixes the 3.5.0 schema. Every handler
    ''' follows the same order: set MdiParent before showing so the window opens inside the main
    ''' window, show it with the query parts, and start the load only when the show call returns
    ''' True.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryContratti350(ByVal VersioneDatabase As Version, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryContratti350
        ' A new window is built on every event, so repeating the same request opens another window
        ' beside the first one.
        Dim Finestra As New FormElencoContrattiEreditato350
        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        ' The form's own progress bar goes to the window as an argument. When the call returns
        ' False, the window gets no load call and no focus.
        If Finestra.ShowNoDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) Then
            ' Runs pending messages so the new window and the progress bar paint before the load
            ' starts. Queued clicks also run here, so another request can open a window in
            ' between.
            Application.DoEvents()
            ' The load is started before Focus, so focus moves to the window only after the load
            ' call has returned.
            Finestra.CaricaTabellaContrattiAsincrona()
            Finestra.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Despite the 250 in the event name, VersioneDB picks one of three hardware windows. There is
    ''' no Case Else, so a version of 3.0.4 or above opens nothing.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryHardware250(ByVal VersioneDB As Version, ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryHardware250
        Select Case VersioneDB
            ' Anything below 3.0.0, for example 2.5.0, gets the 250 window.
            Case Is < New Version(3, 0, 0)
                Dim Finestra As New FormElencoHardwareEreditato250
                Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
                ' The hardware windows also receive VersioneDB, which the workstation windows for
                ' the same range never get.
                If Finestra.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, VersioneDB, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) Then
                    Application.DoEvents()
                    ' The default cursor comes back as soon as the load call returns, with no
                    ' Finally block. An exception in between leaves the wait cursor set.
                    ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                    Finestra.CaricaTabellaHardwareAsincrona()
                    ' Focus runs while the wait cursor is still set on the main window, and the
                    ' cursor returns to Default only after it.
                    Finestra.Focus()
                    ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
                End If
            ' To bounds are inclusive, so 3.0.0 and 3.0.1 both use the 300 window here. The
            ' workstation list gives 3.0.1 a window of its own.
            Case New Version(3, 0, 0) To New Version(3, 0, 1)
                Dim Finestra As New FormElencoHardwareEreditato300
                Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
                ' The argument list is the same as in the 250 branch. Only the window class
                ' changes, so a new parameter has to be added to all three calls.
                If Finestra.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, VersioneDB, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) Then
                    Application.DoEvents()
                    ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                    Finestra.CaricaTabellaHardwareAsincrona()
                    Finestra.Focus()
                    ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
                End If
            ' 3.0.2 and 3.0.3 share the 302 window, and this branch leaves the cursor unchanged.
            Case New Version(3, 0, 2) To New Version(3, 0, 3)
                Dim Finestra As New FormElencoHardwareEreditato302
                Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
                If Finestra.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, VersioneDB, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) Then
                    Application.DoEvents()
                    ' Without the cursor lines, this branch gives no wait cue on the main window
                    ' during the load call.
                    Finestra.CaricaTabellaHardwareAsincrona()
                    Finestra.Focus()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' For the 3.5.0 schema the query arrives as separate FROM, JOIN and WHERE parts plus a
    ''' DISTINCT switch, not as ready COUNT and SELECT strings.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryHardware350(ByVal VersioneDatabase As Version, ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryHardware350
        Dim Finestra As New FormElencoHardwareEreditato350
        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        ' VersioneDatabase goes to the window together with the DISTINCT switch and the three
        ' query parts, even though the event name already fixes the window class.
        If Finestra.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, VersioneDatabase, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) Then
            Application.DoEvents()
            Finestra.CaricaTabellaHardwareAsincrona()
            Finestra.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Differs from the 3.5.0 handler only in the window class, so a change to the call usually
    ''' applies to both.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryHardware351(ByVal VersioneDatabase As Version, ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryHardware351
        Dim Finestra As New FormElencoHardwareEreditato351
        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        If Finestra.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, VersioneDatabase, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) Then
            Application.DoEvents()
            Finestra.CaricaTabellaHardwareAsincrona()
            Finestra.Focus()
        End If
    End Sub

    ''' <summary>
    ''' As in the hardware handler, the 250 event name does not fix the window. The version chooses
    ''' among four workstation windows, and versions above 3.0.3 open none.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryPostazioni250(ByVal VersioneDatabase As Version, ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryPostazioni250
        ' Same split as the hardware list, except that 3.0.0 and 3.0.1 each get their own window.
        Select Case VersioneDatabase
            Case Is < New Version(3, 0, 0)
                Dim Finestra As New FormElencoPostazioniEreditato250
                Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
                ' Server, database, timeout, the COUNT and SELECT strings, the bar, the title and
                ' Asset1 are passed in the same order in all four branches.
                If Finestra.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) Then
                    Application.DoEvents()
                    ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                    Finestra.CaricaTabellaPostazioniAsincrona()
                    Finestra.Focus()
                    ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
                End If
            ' A bare value in a Case tests equality, so only a version equal to 3.0.0 lands here.
            ' For example, 3.0.1 skips it and matches the next Case.
            Case New Version(3, 0, 0)
                Dim Finestra As New FormElencoPostazioniEreditato300
                Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
                If Finestra.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) Then
                    Application.DoEvents()
                    ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                    Finestra.CaricaTabellaPostazioniAsincrona()
                    Finestra.Focus()
                    ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
                End If
            ' 3.0.1 gets its own window here, while the hardware list groups it with 3.0.0.
            Case New Version(3, 0, 1)
                Dim Finestra As New FormElencoPostazioniEreditato301
                Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
                If Finestra.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) Then
                    Application.DoEvents()
                    ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                    Finestra.CaricaTabellaPostazioniAsincrona()
                    Finestra.Focus()
                    ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
                End If
            ' Both ends are inclusive, so 3.0.2 and 3.0.3 match, and 3.0.4 matches nothing, so no
            ' window is shown.
            Case New Version(3, 0, 2) To New Version(3, 0, 3)
                Dim Finestra As New FormElencoPostazioniEreditato302
                Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
                If Finestra.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) Then
                    Application.DoEvents()
                    Finestra.CaricaTabellaPostazioniAsincrona()
                    Finestra.Focus()
                End If
        End Select
    End Sub

    Private Sub Asset1_RichiestaQueryPostazioni350(ByVal VersioneDatabase As Version, ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryPostazioni350
        Dim Finestra As New FormElencoPostazioniEreditato350
        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        ' Unlike the hardware 3.5.0 call, the schema version is not passed to this window.
        If Finestra.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) Then
            Application.DoEvents()
            Finestra.CaricaTabellaPostazioniAsincrona()
            Finestra.Focus()
        End If
    End Sub

    Private Sub Asset1_RichiestaQueryPostazioni351(ByVal VersioneDatabase As Version, ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryPostazioni351
        Dim Finestra As New FormElencoPostazioniEreditato351
        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        ' Same arguments as the 3.5.0 workstation call, sent to the 351 window class.
        If Finestra.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) Then
            Application.DoEvents()
            Finestra.CaricaTabellaPostazioniAsincrona()
            Finestra.Focus()
        End If
    End Sub

    ''' <summary>
    ''' No version check, and Asset1 is not passed to this window.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryComposizione(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String, ByVal SottotitoloFinestra As String) Handles Asset1.RichiestaQueryComposizione
        Dim Finestra As New FormElencoComposizioneEreditato
        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        ' The window receives a subtitle as well as a title, and the COUNT and SELECT strings are
        ' passed as ready text rather than as FROM, JOIN and WHERE parts.
        If Finestra.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, SottotitoloFinestra) Then
            ' The wait cursor goes on this form, not on the global main window reference used by
            ' the hardware and workstation handlers.
            Me.Cursor = Cursors.WaitCursor
            Finestra.CaricaTabellaComposizioneAsincrona()
            ' Here the cursor returns to Default before Focus, the reverse of the order used in
            ' the hardware and workstation handlers.
            Me.Cursor = Cursors.Default
            Finestra.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The chart and transfer handlers skip DoEvents, so the load starts before pending paint
    ''' messages are handled.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryGraficoBacklogTicket(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal StringaSumSQL As String, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String, ByVal SottoTitoloFinestra As String) Handles Asset1.RichiestaQueryGraficoBacklogTicket
        Dim Finestra As New FormElencoBacklogEreditato
        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        ' Three SQL strings are passed in order: a sum query, a count query and the row query.
        ' None of the chart handlers touches the cursor.
        If Finestra.ShowNoDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, StringaSumSQL, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, SottoTitoloFinestra) Then
            Finestra.CaricaTabellaBacklogAsincrona()
            Finestra.Focus()
        End If
    End Sub

    Private Sub Asset1_RichiestaQueryGraficoSLATicket(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String, ByVal SottoTitoloFinestra As String, ByVal IntervalloDiTempo As String, ByVal PercentualeMinima As Single, ByVal TipoOggettoSLA As LanleRix.StoredProcedures.TipoOggettoSLA) Handles Asset1.RichiestaQueryGraficoSLATicket
        Dim Finestra As New FormElencoSLAEreditato
        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        ' IntervalloDiTempo arrives as a String and PercentualeMinima as a Single. Both go to the
        ' window unchanged, together with TipoOggettoSLA.
        If Finestra.ShowNoDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, SottoTitoloFinestra, IntervalloDiTempo, PercentualeMinima, TipoOggettoSLA) Then
            Finestra.CaricaTabellaSLAAsincrona()
            Finestra.Focus()
        End If
    End Sub

    Private Sub Asset1_RichiestaQueryGraficoValutazioneTicket(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String, ByVal SottoTitoloFinestra As String, ByVal IntervalloDiTempo As String) Handles Asset1.RichiestaQueryGraficoValutazioneTicket
        Dim Finestra As New FormElencoValutazioneEreditato
        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        ' Same shape as the SLA call, minus the minimum percentage and the object type.
        If Finestra.ShowNoDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, SottoTitoloFinestra, IntervalloDiTempo) Then
            Finestra.CaricaTabellaValutazioneAsincrona()
            Finestra.Focus()
        End If
    End Sub

    Private Sub Asset1_RichiestaQueryTrasferimentiPostazionePerRoom(ByVal Server As String, ByVal DataBase As String, ByVal Versione As Version, ByVal ConnTimeOut As Short, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryTrasferimentiPostazionePerRoom
        ' This window receives Versione, but no version check is made here, so the same class
        ' opens for every schema.
        Dim Finestra As New FormElencoTrasferimentiPostazioniPerRoomEreditato
        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        ' Tag is Object, so SIDRoom is resolved at run time, which needs Option Strict Off. The
        ' selected tree node must carry a tag with a SIDRoom member that converts to Guid. With no
        ' node selected the call throws before the window is shown.
        If Finestra.ShowNoDialogConDati(Server, DataBase, Versione, ConnTimeOut, CType(Asset1.SelectedNode.Tag.SIDRoom, Guid), StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, Asset1, TitoloFinestra) Then
            ' The room id has already been read from the tree when the window was shown, so the
            ' load works from that value rather than from whatever node is selected later.
            Finestra.CaricaTabellaTrasferimentiPostazioniPerRoomAsincrona()
            Finestra.Focus()
        End If
    End Sub

    Private Sub Asset1_RichiestaQueryTrasferimentiPostazione(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryTrasferimentiPostazione
        Dim Finestra As New FormElencoTrasferimentiPostazioneEreditato
        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        ' In the transfer windows, Asset1 comes before the title in the argument list, the
        ' opposite of the order in the hardware and workstation list calls.
        If Finestra.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, Asset1, TitoloFinestra) Then
            Finestra.CaricaTabellaTrasferimentiPostazioneAsincrona()
            Finestra.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The window class is fixed here too, and Versione is passed through without being checked.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryTrasferimentiHardwarePerPostazione(ByVal Server As String, ByVal DataBase As String, ByVal Versione As Version, ByVal ConnTimeOut As Short, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryTrasferimentiHardwarePerPostazione
        Dim Finestra As New FormElencoTrasferimentiHardwarePerPostazioneEreditato
        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        ' Same rule as the room transfers, with SIDPostazione: the selected node's tag must hold a
        ' Guid there.
        If Finestra.ShowNoDialogConDati(Server, DataBase, Versione, ConnTimeOut, CType(Asset1.SelectedNode.Tag.SIDPostazione, Guid), StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, Asset1, TitoloFinestra) Then
            ' The load starts right after the show call, with no DoEvents and no wait cursor in
            ' this handler.
            Finestra.CaricaTabellaTrasferimentiHardwarePerPostazioneAsincrona()
            Finestra.Focus()
        End If
    End Sub

    Private Sub Asset1_RichiestaQueryTrasferimentiHardware(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryTrasferimentiHardware
        Dim Finestra As New FormElencoTrasferimentiHardwareEreditato
        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        ' Unlike the per-room and per-workstation variants, this call takes no id from the
        ' selected node, so it does not depend on a selection in Asset1.
        If Finestra.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, Asset1, TitoloFinestra) Then
            Finestra.CaricaTabellaTrasferimentiHardwareAsincrona()
            Finestra.Focus()
        End If
    End Sub

    ''' <summary>
    ''' SIDOrganizzazione and SIDHardware arrive as Guid arguments of the event, unlike the transfer
    ''' handlers, which read ids from the selected node's tag.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryElencoHardwareComponenti250(ByVal TipoQuery As LanleRix.StoredProcedures.TipoQueryHardwareSoftwareServizi, ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal VersioneDatabase As Version, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String, ByVal SwIncludiScarico As Boolean, ByVal SwIsHardware As Boolean, ByVal StringaWhereSQLMostraElementi As String) Handles Asset1.RichiestaQueryElencoHardwareComponenti250
        ' The wait cursor and DoEvents come first so the cursor is already showing while the
        ' window is built and the show call runs.
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Dim Finestra As New FormHardwareElencoComponentiEreditato250
        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        ' The two Guids are the last arguments of the show call, even though they come early in
        ' the event's signature. TipoQuery comes first.
        If Finestra.ShowNoDialogConDati(TipoQuery, Server, DataBase, ConnTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, SwIncludiScarico, SwIsHardware, StringaWhereSQLMostraElementi, SIDOrganizzazione, SIDHardware) Then
            Finestra.CaricaTabellaComponentiHardwareAsincrona()
            Finestra.Focus()
        End If
        ' Reached whether the show call returned True or False. An exception before this line
        ' skips it and leaves the wait cursor on.
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same flow as the 250 component handler. The query comes as FROM, JOIN and WHERE parts plus a
    ''' second set of such parts whose names end in MostraElementi, and both sets go to the window.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryElencoHardwareComponenti350(ByVal TipoQuery As LanleRix.StoredProcedures.TipoQueryHardwareSoftwareServizi, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal TitoloFinestra As String, ByVal SwIncludiScarico As Boolean, ByVal SwIsHardware As Boolean, ByVal StringaFromSQLMostraElementi As String, ByVal StringaJoinSQLMostraElementi As String, ByVal StringaWhereSQLMostraElementi As String) Handles Asset1.RichiestaQueryElencoHardwareComponenti350
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Dim Finestra As New FormHardwareElencoComponentiEreditato350
        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        ' Asset1 is not passed to the component windows, unlike the hardware and workstation list
        ' windows.
        If Finestra.ShowNoDialogConDati(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, TitoloFinestra, SwIncludiScarico, SwIsHardware, StringaFromSQLMostraElementi, StringaJoinSQLMostraElementi, StringaWhereSQLMostraElementi, SIDOrganizzazione, SIDHardware) Then
            Finestra.CaricaTabellaComponentiHardwareAsincrona()
            Finestra.Focus()
        End If
        ' Even when the show call returns False, the cursor is reset here, because this line sits
        ' outside the If.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Asset1_RichiestaQueryElencoHardwareSistemi250(ByVal TipoQuery As LanleRix.StoredProcedures.TipoQueryHardwareSoftwareServizi, ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal Organizzazione As Guid, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String, ByVal IncludiScarico As Boolean, ByVal StringaWhereSQLMostraElementi As String) Handles Asset1.RichiestaQueryElencoHardwareSistemi250
        ' This event carries no version argument, so the version is read from the database before
        ' choosing the window.
        Dim StoredProcedure As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        ' The wait cursor is set before the database round trip, so it shows while
        ' VersioneRidottaDatabase runs.
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        ' 3.0.1 and below, for example 3.0.0, use the 250 window, and 3.0.2 to 3.0.3 use the 302
        ' window. A version above 3.0.3 matches no Case, so nothing opens, but the cursor is still
        ' reset.
        Select Case StoredProcedure.VersioneRidottaDatabase(Server, DataBase)
            Case Is <= New Version(3, 0, 1)
                Dim Finestra As New FormHardwareElencoSistemiEreditato250
                Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
                If Finestra.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, Organizzazione, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, IncludiScarico, StringaWhereSQLMostraElementi) Then
                    ' The only DoEvents in this handler ran before the version query, so none runs
                    ' between the show call and the load.
                    Finestra.CaricaTabellaSistemiHardwareAsincrona()
                    Finestra.Focus()
                End If
            Case New Version(3, 0, 2) To New Version(3, 0, 3)
                Dim Finestra As New FormHardwareElencoSistemiEreditato302
                Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
                ' The 302 window also takes TipoQuery, which the 250 call does not pass.
                If Finestra.ShowNoDialogConDati(TipoQuery, Server, DataBase, ConnTimeOut, Organizzazione, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, IncludiScarico, StringaWhereSQLMostraElementi) Then
                    Finestra.CaricaTabellaSistemiHardwareAsincrona()
                    Finestra.Focus()
                End If
        End Select
        ' Reached after either branch and also when no Case matched, so the wait cursor is cleared
        ' unless an exception was thrown earlier.
        Me.Cursor = Cursors.Default
    End Sub

End Class
