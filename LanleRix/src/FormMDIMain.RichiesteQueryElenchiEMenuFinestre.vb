' Responds to requests raised by the Asset1 control by opening MDI child windows that list
' hardware, software, services, local administrators, organization exports and connector logs, or
' a print-page designer. Most of these handlers follow the same order. They create the form, set
' its MdiParent to the shared main window ModuloInizio.FinestraMDIMain_global, and pass the query
' parameters along with this form's ProgressBarCaricamentoDati to ShowNoDialogConDati. Only when
' that call returns True do they start the table load and focus the child. The rest of the file
' covers two tab-separated string helpers, handlers that switch the main window's cursor on
' request, window-arrangement menu items, help menu items and the about dialog.
Imports System.IO.StringReader
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Microsoft.Web.Administration


Partial Public Class FormMDIMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the 350 hardware systems list. The query arrives as separate FROM, JOIN and WHERE
    ''' fragments plus a DISTINCT switch, with a second FROM/JOIN/WHERE set for the MostraElementi
    ''' query. MdiParent is assigned before ShowNoDialogConDati so the form is placed inside the
    ''' main window when it is shown.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryElencoHardwareSistemi350(ByVal TipoQuery As StoredProcedures.TipoQueryHardwareSoftwareServizi, ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal Organizzazione As System.Guid, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal TitoloFinestra As String, ByVal SwIncludiScarico As Boolean, ByVal StringaFromSQLMostraElementi As String, ByVal StringaJoinSQLMostraElementi As String, ByVal StringaWhereSQLMostraElementi As String) Handles Asset1.RichiestaQueryElencoHardwareSistemi350
        Dim Finestra As New FormHardwareElencoSistemiEreditato350

        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        ' The wait cursor is set on this form. DoEvents then processes pending messages so the
        ' cursor change is painted before the call that follows.
        Cursor = Cursors.WaitCursor
        Application.DoEvents()
        ' ShowNoDialogConDati receives the parameters in the order of its own signature, where
        ' Organizzazione follows ConnTimeOut. When it returns False, neither the load nor Focus
        ' runs.
        If Finestra.ShowNoDialogConDati(TipoQuery, Server, DataBase, ConnTimeOut, Organizzazione, SwSelectWithDistinct, _
        StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, TitoloFinestra, SwIncludiScarico, StringaFromSQLMostraElementi, _
        StringaJoinSQLMostraElementi, StringaWhereSQLMostraElementi) = True Then
            ' The load is called only after ShowNoDialogConDati has handed the query strings and
            ' the progress bar to the child.
            Finestra.CaricaTabellaSistemiHardwareAsincrona()
            Finestra.Focus()
        End If
        ' The cursor is restored after the If block, so it is reset on both the True and the False
        ' result.
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the 350 local administrators list. The wait cursor is set before the form is built, so
    ''' the time spent constructing it also shows the wait cursor. SIDOrganizzazione and SIDHardware
    ''' go at the end of the argument list, after the MostraElementi fragments, and SwIsHardware is
    ''' passed right after SwIncludiScarico.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryElencoAmministratoriLocali350(ByVal TipoQuery As StoredProcedures.TipoQueryHardwareSoftwareServizi, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal TitoloFinestra As String, ByVal SwIncludiScarico As Boolean, ByVal SwIsHardware As Boolean, ByVal StringaFromSQLMostraElementi As String, ByVal StringaJoinSQLMostraElementi As String, ByVal StringaWhereSQLMostraElementi As String) Handles Asset1.RichiestaQueryElencoAmministratoriLocali350
        Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Dim Finestra As New FormAmministratoriElencoAmministratoriLocaliEreditato350

        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        If Finestra.ShowNoDialogConDati(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut, SwSelectWithDistinct, StringaFromSQL, _
        StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, TitoloFinestra, SwIncludiScarico, SwIsHardware, StringaFromSQLMostraElementi, _
        StringaJoinSQLMostraElementi, StringaWhereSQLMostraElementi, SIDOrganizzazione, SIDHardware) = True Then
            Finestra.CaricaTabellaAmministratoriLocaliAsincrona()
            Finestra.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the 350 services list for Asset1.RichiestaQueryElencoServizi350, even though the
    ''' method name carries no 350. Its argument order and cursor handling match the local
    ''' administrators handler.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryElencoServizi(ByVal TipoQuery As StoredProcedures.TipoQueryHardwareSoftwareServizi, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal TitoloFinestra As String, ByVal SwIncludiScarico As Boolean, ByVal SwIsHardware As Boolean, ByVal StringaFromSQLMostraElementi As String, ByVal StringaJoinSQLMostraElementi As String, ByVal StringaWhereSQLMostraElementi As String) Handles Asset1.RichiestaQueryElencoServizi350
        Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Dim Finestra As New FormServiziElencoServiziEreditato350

        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        If Finestra.ShowNoDialogConDati(TipoQuery, NomeServer, NomeDataBase, ConnectionTimeOut, SwSelectWithDistinct, StringaFromSQL, _
        StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, TitoloFinestra, SwIncludiScarico, SwIsHardware, StringaFromSQLMostraElementi, _
        StringaJoinSQLMostraElementi, StringaWhereSQLMostraElementi, SIDOrganizzazione, SIDHardware) = True Then
            Finestra.CaricaTabellaServiziDemoniAsincrona()
            Finestra.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the 250 applications list. Unlike the 350 handlers, it takes a complete count query
    ''' and a complete data query (StringaCountSQL, StringaQuerySQL) rather than FROM/JOIN/WHERE
    ''' fragments. Only the WHERE part of the MostraElementi query is passed.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryElencoSoftwareApplicazioni250(ByVal TipoQuery As StoredProcedures.TipoQueryHardwareSoftwareServizi, ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String, ByVal SwIncludiScarico As Boolean, ByVal SwIsHardware As Boolean, ByVal StringaWhereSQLMostraElementi As String) Handles Asset1.RichiestaQueryElencoSoftwareApplicazioni250
        Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Dim Finestra As New FormSoftwareElencoApplicazioniEreditato250

        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        If Finestra.ShowNoDialogConDati(TipoQuery, Server, DataBase, ConnTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, SwIncludiScarico, SwIsHardware, StringaWhereSQLMostraElementi, SIDOrganizzazione, SIDHardware) = True Then
            Finestra.CaricaTabellaSoftwareAsincrona()
            Finestra.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the 350 applications list with the same arguments as the services handler. This
    ''' handler changes no cursor, so the cursor stays as it was, for example as set through
    ''' MostraCursoreClessidra.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryElencoSoftwareApplicazioni350(ByVal TipoQuery As StoredProcedures.TipoQueryHardwareSoftwareServizi, ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal TitoloFinestra As String, ByVal SwIncludiScarico As Boolean, ByVal SwIsHardware As Boolean, ByVal StringaFromSQLMostraElementi As String, ByVal StringaJoinSQLMostraElementi As String, ByVal StringaWhereSQLMostraElementi As String) Handles Asset1.RichiestaQueryElencoSoftwareApplicazioni350
        Dim Finestra As New FormSoftwareElencoApplicazioniEreditato350

        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        If Finestra.ShowNoDialogConDati(TipoQuery, Server, DataBase, ConnTimeOut, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, _
        ProgressBarCaricamentoDati, TitoloFinestra, SwIncludiScarico, SwIsHardware, StringaFromSQLMostraElementi, StringaJoinSQLMostraElementi, _
        StringaWhereSQLMostraElementi, SIDOrganizzazione, SIDHardware) = True Then
            Finestra.CaricaTabellaSoftwareAsincrona()
            Finestra.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Opens the 250 operating systems list. It has no hardware GUID and no SwIsHardware. The
    ''' organization GUID is passed right after the timeout, and the switch for including unloaded
    ''' items is named IncludiScarico here.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryElencoSoftwareSistemiOperativi250(ByVal TipoQuery As StoredProcedures.TipoQueryHardwareSoftwareServizi, ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal SIDOrganizzazione As System.Guid, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String, ByVal IncludiScarico As Boolean, ByVal StringaWhereSQLMostraElementi As String) Handles Asset1.RichiestaQueryElencoSoftwareSistemiOperativi250
        Dim Finestra As New FormSoftwareElencoSistemiOperativiEreditato250

        Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        If Finestra.ShowNoDialogConDati(TipoQuery, Server, DataBase, ConnTimeOut, SIDOrganizzazione, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, IncludiScarico, StringaWhereSQLMostraElementi) = True Then
            Finestra.CaricaTabellaSistemiOperativiAsincrona()
            Finestra.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the 350 operating systems list. The form is created before the wait cursor is set. The
    ''' argument order matches the 350 hardware handler.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryElencoSoftwareSistemiOperativi350(ByVal TipoQuery As StoredProcedures.TipoQueryHardwareSoftwareServizi, ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal Organizzazione As System.Guid, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal TitoloFinestra As String, ByVal SwIncludiScarico As Boolean, ByVal StringaFromSQLMostraElementi As String, ByVal StringaJoinSQLMostraElementi As String, ByVal StringaWhereSQLMostraElementi As String) Handles Asset1.RichiestaQueryElencoSoftwareSistemiOperativi350
        Dim Finestra As New FormSoftwareElencoSistemiOperativiEreditato350

        Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        If Finestra.ShowNoDialogConDati(TipoQuery, Server, DataBase, ConnTimeOut, Organizzazione, SwSelectWithDistinct, StringaFromSQL, _
        StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, TitoloFinestra, SwIncludiScarico, StringaFromSQLMostraElementi, _
        StringaJoinSQLMostraElementi, StringaWhereSQLMostraElementi) = True Then
            Finestra.CaricaTabellaSistemiOperativiAsincrona()
            Finestra.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the 250 organization export list from a count query and a data query. Here the wait
    ''' cursor is set on the main window through the global reference, and only inside the True
    ''' branch. It therefore covers the load call and Focus but not ShowNoDialogConDati.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryEsportaOrganizzazione250(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryEsportaOrganizzazione250
        Dim Finestra As New FormElencoEsportaOrganizzazioneEreditato250

        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        If Finestra.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra) = True Then
            ' DoEvents runs before the cursor change, so messages left over from showing the child
            ' are processed first.
            Application.DoEvents()
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            Finestra.CaricaTabellaEsportazioneAsincrona()
            Finestra.Focus()
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as the 250 export handler, using the 300 export form.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryEsportaOrganizzazione300(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryEsportaOrganizzazione300
        Dim Finestra As New FormElencoEsportaOrganizzazioneEreditato300

        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        If Finestra.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra) = True Then
            Application.DoEvents()
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            Finestra.CaricaTabellaEsportazioneAsincrona()
            Finestra.Focus()
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as the 250 export handler, using the 301 export form.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryEsportaOrganizzazione301(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryEsportaOrganizzazione301
        Dim Finestra As New FormElencoEsportaOrganizzazioneEreditato301

        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        If Finestra.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra) = True Then
            Application.DoEvents()
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            Finestra.CaricaTabellaEsportazioneAsincrona()
            Finestra.Focus()
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as the 250 export handler, using the 302 export form.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryEsportaOrganizzazione302(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryEsportaOrganizzazione302
        Dim Finestra As New FormElencoEsportaOrganizzazioneEreditato302

        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        If Finestra.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra) = True Then
            Application.DoEvents()
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            Finestra.CaricaTabellaEsportazioneAsincrona()
            Finestra.Focus()
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as the 250 export handler, using the 350 export form.
    ''' </summary>
    Private Sub Asset1_RichiestaQueryEsportaOrganizzazione350(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaQueryEsportaOrganizzazione350
        Dim Finestra As New FormElencoEsportaOrganizzazioneEreditato350

        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        If Finestra.ShowNoDialogConDati(Server, DataBase, ConnTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra) = True Then
            Application.DoEvents()
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            Finestra.CaricaTabellaEsportazioneAsincrona()
            Finestra.Focus()
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Returns the text before the first tab, with every double-quote character removed. For
    ''' example, the input made of a quote, Nome, a quote, a tab and then Valore yields Nome. Input
    ''' without a tab yields the whole string minus its quotes, and an empty string yields an empty
    ''' result.
    ''' </summary>
    Private Function PrimoCampo(ByVal Stringa As String) As String
        Dim IndiceStringa As Integer

        PrimoCampo = ""
        ' Mid is one-based, so the scan starts at 1 and stops either at a tab or once the index
        ' passes Len(Stringa).
        IndiceStringa = 1
        ' Leggi il contenuto della stringa fino al carattere di tabulazione
        Do While Not (Mid(Stringa, IndiceStringa, 1) = vbTab) And _
        IndiceStringa <= Len(Stringa)
            ' Quotes are skipped character by character rather than trimmed, so a quote in the
            ' middle of the field is removed too.
            If Mid(Stringa, IndiceStringa, 1) <> Chr(34) Then PrimoCampo = PrimoCampo & Mid(Stringa, IndiceStringa, 1)
            IndiceStringa = IndiceStringa + 1
        Loop
    End Function

    ''' <summary>
    ''' Returns the text after the first tab, the counterpart of PrimoCampo, without removing
    ''' quotes. For example, "ab" + tab + "cd" (length 5) stops the index at 3 and returns Right(…,
    ''' 2) = "cd". A string with no tab returns an empty string.
    ''' </summary>
    Private Function TuttoIlResto(ByVal Stringa As String) As String
        Dim IndiceStringa As Integer

        ' Leggi il contenuto della stringa fino al carattere di tabulazione
        IndiceStringa = 1
        ' The bound is < Len rather than <=, so without a tab the index ends at Len and Right
        ' takes zero characters. For "abc" the index stops at 3 and Right(…, 0) is "". For a
        ' trailing tab in "ab" + tab, the index also stops at 3 and the result is "".
        Do While Not (Mid(Stringa, IndiceStringa, 1) = vbTab) And _
        IndiceStringa < Len(Stringa)
            IndiceStringa = IndiceStringa + 1
        Loop
        ' The Len check covers the empty string, where the loop never runs and the index stays 1,
        ' which would make the Right length negative.
        If Len(Stringa) > 0 Then TuttoIlResto = Microsoft.VisualBasic.Right(Stringa, Len(Stringa) - IndiceStringa) Else TuttoIlResto = ""

        TuttoIlResto = TuttoIlResto
    End Function

    Private Sub Asset1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Asset1.Load

    End Sub

    ''' <summary>
    ''' Lets Asset1 switch the main window to the wait cursor. DoEvents makes the change visible
    ''' before control returns to the raiser.
    ''' </summary>
    Private Sub Asset1_MostraCursoreClessidra() Handles Asset1.MostraCursoreClessidra
        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Counterpart of the wait-cursor request. It restores the default cursor on the main window
    ''' and processes pending messages so the change is shown at once.
    ''' </summary>
    Private Sub Asset1_MostraCursoreDefault() Handles Asset1.MostraCursoreDefault
        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Opens the 250 LanleRix connector log. The 250 signature identifies the connector by a server
    ''' name plus an NT service name. Neither log handler changes the cursor.
    ''' </summary>
    Private Sub Asset1_RichiestaLogConnettoreLanlerix250(ByVal ServerSQL As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal ServerConnettore As String, ByVal ServizioNT As String, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaLogConnettoreLanlerix250
        Dim Finestra As New FormElencoLogConnettoreLanleRixCon250

        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        If Finestra.ShowNoDialogConDati(ServerSQL, DataBase, ConnTimeOut, ServerConnettore, ServizioNT, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra) = True Then
            Finestra.CaricaTabellaLogAsincrona()
            Finestra.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Opens the 350 LanleRix connector log. Here the connector is identified by GUIDConnettore,
    ''' passed first, and there is no NT service name.
    ''' </summary>
    Private Sub Asset1_RichiestaLogConnettoreLanlerix350(ByVal GUIDConnettore As System.Guid, ByVal ServerSQL As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal ServerConnettore As String, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaLogConnettoreLanlerix350
        Dim Finestra As New FormElencoLogConnettoreLanleRixCon350

        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        If Finestra.ShowNoDialogConDati(GUIDConnettore, ServerSQL, DataBase, ConnTimeOut, ServerConnettore, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra) = True Then
            Finestra.CaricaTabellaLogAsincrona()
            Finestra.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Opens the Open connector log with the same parameter list as the 350 LanleRix log.
    ''' </summary>
    Private Sub Asset1_RichiestaLogConnettoreOpen(ByVal GUIDConnettore As System.Guid, ByVal ServerSQL As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal ServerConnettore As String, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaLogConnettoreOpen
        Dim Finestra As New FormElencoLogConnettoreOpen

        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        If Finestra.ShowNoDialogConDati(GUIDConnettore, ServerSQL, DataBase, ConnTimeOut, ServerConnettore, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra) = True Then
            Finestra.CaricaTabellaLogAsincrona()
            Finestra.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Opens the 250 RALBETO connector log. Its parameters match the 250 LanleRix log, including
    ''' the NT service name.
    ''' </summary>
    Private Sub Asset1_RichiestaLogConnettoreRALBETO250(ByVal ServerSQL As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal ServerConnettore As String, ByVal ServizioNT As String, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaLogConnettoreRALBETO250
        Dim Finestra As New FormElencoLogConnettoreRALBETO250

        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        If Finestra.ShowNoDialogConDati(ServerSQL, DataBase, ConnTimeOut, ServerConnettore, ServizioNT, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra) = True Then
            Finestra.CaricaTabellaLogAsincrona()
            Finestra.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Opens the 350 RALBETO connector log. Its parameters match the 350 LanleRix log, with the
    ''' connector GUID first.
    ''' </summary>
    Private Sub Asset1_RichiestaLogConnettoreRALBETO350(ByVal GUIDConnettore As System.Guid, ByVal ServerSQL As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal ServerConnettore As String, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String) Handles Asset1.RichiestaLogConnettoreRALBETO350
        Dim Finestra As New FormElencoLogConnettoreRALBETO350

        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        If Finestra.ShowNoDialogConDati(GUIDConnettore, ServerSQL, DataBase, ConnTimeOut, ServerConnettore, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra) = True Then
            Finestra.CaricaTabellaLogAsincrona()
            Finestra.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Starts whatever NomeDocumento names through Process.Start. The main window is minimized only
    ''' if the start does not throw. On an exception the window stays as it is, and a critical
    ''' message box shows the resource text followed by the exception message.
    ''' </summary>
    Private Sub Asset1_RichiestaPartenzaWebConnector(ByVal NomeDocumento As String) Handles Asset1.RichiestaPartenzaWebConnector
        Try
            System.Diagnostics.Process.Start(NomeDocumento)
            ModuloInizio.FinestraMDIMain_global.WindowState = FormWindowState.Minimized
        Catch ex As Exception
            MsgBox(My.Resources.Impossibile_aprire_il_connettore_Il_sistema_ha_risposto_con_il_seguente_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the print module page designer for one organization, module and page, also passing the
    ''' database version. The return value of ShowNoDialogConDati is not tested here, so Focus is
    ''' called on every path.
    ''' </summary>
    Private Sub Asset1_RichiestaModificaModuloStampaPagina(ByVal ServerSQL As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal VersioneDB As Version, ByVal SIDOrganizzazione As System.Guid, ByVal SIDModuloStampa As System.Guid, ByVal SIDPagina As System.Guid, ByVal DescrizioneModulo As String, ByVal DescrizionePagina As String) Handles Asset1.RichiestaModificaModuloStampaPagina
        Dim Finestra As New FormMDIChildModuloStampaPaginaDesignMode

        Finestra.MdiParent = ModuloInizio.FinestraMDIMain_global
        Finestra.ShowNoDialogConDati(ServerSQL, DataBase, ConnTimeOut, VersioneDB, SIDOrganizzazione, SIDModuloStampa, SIDPagina, DescrizioneModulo, DescrizionePagina, ProgressBarCaricamentoDati)
        Finestra.Focus()
    End Sub

    ''' <summary>
    ''' Arranges the open MDI children in a cascade.
    ''' </summary>
    Private Sub MenuStripFinestreCascata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainMenuStripFinestreCascata.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    ''' <summary>
    ''' Tiles the MDI children horizontally.
    ''' </summary>
    Private Sub MenuStripFinestreAffiancaOrizzontalmente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainMenuStripFinestreAffiancaOrizzontalmente.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    ''' <summary>
    ''' Tiles the MDI children vertically.
    ''' </summary>
    Private Sub MenuStripFinestreAffiancaVerticalmente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainMenuStripFinestreAffiancaVerticalmente.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    ''' <summary>
    ''' Arranges the icons of minimized MDI children.
    ''' </summary>
    Private Sub MenuStripFinestreDisponiIcone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainMenuStripFinestreDisponiIcone.Click
        Me.LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    ''' <summary>
    ''' Closes every MDI child, but only after the user answers Yes. Any other answer leaves all
    ''' windows open.
    ''' </summary>
    Private Sub MainMenuStripFinestreChiudiTutte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainMenuStripFinestreChiudiTutte.Click
        Dim ChildForm As Form

        ' Ciclo che chiude tutte le finestre MDI Child.
        If MsgBox(My.Resources.Confermi_la_chiusura_di_tutte_le_finestre, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' MdiChildren returns an array, so closing forms inside the loop does not change the
            ' sequence being walked. A child whose closing is cancelled stays open, and the loop
            ' goes on with the others.
            For Each ChildForm In MdiChildren
                ChildForm.Close()
            Next
        End If
    End Sub

    Private Sub MenuStripAiutoGuida_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainMenuStripAiutoGuida.Click
        ' A new ModuliComuni is built on each click from the Lanrotro value of the connection
        ' type. The same construction is repeated in every help handler.
        Dim ModuloCom As New ModuliComuni.ModuliComuni(ModuloInizio.TipoConnessione_public.Lanrotro)

        ' Opens the help file at the default topic held by LanleRixHelp_internal.
        ModuloCom.ShowHelp(Me, LanleRixHelp_internal.HelpFile, HelpNavigator.Topic, LanleRixHelp_internal.TPDefault)
    End Sub

    ''' <summary>
    ''' Opens the table of contents of the same help file used by the Guida item.
    ''' </summary>
    Private Sub MenuStripAiutoSommario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainMenuStripAiutoSommario.Click
        Dim ModuloCom As New ModuliComuni.ModuliComuni(ModuloInizio.TipoConnessione_public.Lanrotro)

        ModuloCom.ShowHelpTableOfContents(Me, LanleRixHelp_internal.HelpFile)
    End Sub

    ''' <summary>
    ''' Opens the index of the same help file.
    ''' </summary>
    Private Sub MenuStripAiutoIndice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainMenuStripAiutoIndice.Click
        Dim ModuloCom As New ModuliComuni.ModuliComuni(ModuloInizio.TipoConnessione_public.Lanrotro)

        ModuloCom.ShowHelpIndex(Me, LanleRixHelp_internal.HelpFile)
    End Sub

    ''' <summary>
    ''' Opens the search page of the same help file.
    ''' </summary>
    Private Sub MenuStripAiutoCerca_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainMenuStripAiutoCerca.Click
        Dim ModuloCom As New ModuliComuni.ModuliComuni(ModuloInizio.TipoConnessione_public.Lanrotro)

        ModuloCom.ShowHelpSearch(Me, LanleRixHelp_internal.HelpFile)
    End Sub

    ''' <summary>
    ''' Shows the about window, passing the console version held in
    ''' ModuloInizio.VersioneLanlerixConsole_public.
    ''' </summary>
    Private Sub MenuStripAiutoInformazioniSu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainMenuStripAiutoInformazioniSu.Click
        Dim Informazioni As New FormInformazioniSu

        Informazioni.ShowDialogConDati(ModuloInizio.VersioneLanlerixConsole_public)
    End Sub

End Class
