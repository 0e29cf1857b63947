' Opens list windows for calls, enterprise services, suppliers, contracts, workstations, hardware,
' and software or hardware components, one public procedure per list and per numeric suffix. The
' suffix picks the matching form class. Every procedure follows the same path: create a new form,
' make it a child of the shared MDI frame FinestraMDIMain_global, and hand it the server,
' database, connection timeout, SQL text and progress bar through ShowNoDialogConDati. Only when
' that call returns True does the procedure start the form's asynchronous table load and give the
' form focus. Suffixes 250 to 302 pass ready-made count and query strings, while 350 and 351 pass
' separate FROM, JOIN and WHERE fragments together with a DISTINCT switch. The procedures keep no
' state of their own, and each call yields a separate form instance.
Option Explicit On

Imports LanleRix.Struttura
Imports LanleRix.StoredProcedures
Imports Microsoft.Win32
Imports System.Xml.Schema
Imports LanleRix.Registry
Imports LanleRix.IconeHardware
Imports System.Net.NetworkInformation

Partial Module ModuloInizio




    ''' <summary>
    ''' Shows the open-calls list with the 250 form class. The count SQL and the query SQL each
    ''' arrive with two fallback strings, and the list type is fixed to CHIAMATE_APERTE, so every
    ''' call list opened from this module is an open-calls list.
    ''' </summary>
    Public Sub MostraQueryChiamate250(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal VersioneDatabase As System.Version, ByVal StringaCountSQL As String, ByVal StringaCountSQLFallBack1 As String, ByVal StringaCountSQLFallBack2 As String, ByVal StringaQuerySQL As String, ByVal StringaQuerySQLFallBack1 As String, ByVal StringaQuerySQLFallBack2 As String, ByVal TitoloFinestra As String, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FinestraQueryChiamate As FormElencoChiamateEreditato250
        ' A fresh instance is built on every call, so calling twice opens two independent windows
        ' rather than bringing an existing one forward.
        FinestraQueryChiamate = New FormElencoChiamateEreditato250

        ' The MDI parent is assigned before the form receives its data, so the form already
        ' belongs to the main frame when ShowNoDialogConDati runs.
        FinestraQueryChiamate.MdiParent = FinestraMDIMain_global

        ' The timeout is read from ChiaviRegistro_public rather than taken as a parameter, so all
        ' lists share one value. The six SQL strings go in the order count, count fallback 1,
        ' count fallback 2, query, query fallback 1, query fallback 2. All of them are plain
        ' strings, so the compiler cannot catch a swapped pair. When the call returns False the
        ' procedure ends here, without loading or focusing.
        If FinestraQueryChiamate.ShowNoDialogConDati(NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, VersioneDatabase, StringaCountSQL, StringaCountSQLFallBack1, StringaCountSQLFallBack2, StringaQuerySQL, StringaQuerySQLFallBack1, StringaQuerySQLFallBack2, TipoElencoChiamate.CHIAMATE_APERTE, ProgressBarCaricamentoDati, TitoloFinestra, False) = True Then

            ' Handles pending window messages, such as paint and layout, before the load is
            ' started, so the window is drawn before data work begins.
            Application.DoEvents()

            ' The wait cursor is set on the MDI frame, not on the child form. It stays only until
            ' the load call and Focus return.
            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' Starts the load only after the data has been accepted. Calling it before
            ' ShowNoDialogConDati would run it without the connection details and SQL the form has
            ' just been given.
            FinestraQueryChiamate.CaricaTabellaStoricoChiamateAsincrona()

            FinestraQueryChiamate.Focus()

            ' Puts back the default cursor right after Focus, so the frame never keeps the wait
            ' cursor once the procedure completes normally.
            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default

        End If

    End Sub


    ''' <summary>
    ''' Same flow as MostraQueryChiamate250 but with the 300 form class. All arguments, including
    ''' the two fallback levels and the fixed CHIAMATE_APERTE list type, are forwarded unchanged.
    ''' </summary>
    Public Sub MostraQueryChiamate300(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal VersioneDatabase As System.Version, ByVal StringaCountSQL As String, ByVal StringaCountSQLFallBack1 As String, ByVal StringaCountSQLFallBack2 As String, ByVal StringaQuerySQL As String, ByVal StringaQuerySQLFallBack1 As String, ByVal StringaQuerySQLFallBack2 As String, ByVal TitoloFinestra As String, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FinestraQueryChiamate As FormElencoChiamateEreditato300
        FinestraQueryChiamate = New FormElencoChiamateEreditato300

        FinestraQueryChiamate.MdiParent = FinestraMDIMain_global

        ' The argument list here is identical to the 250 call, so only the form class differs
        ' between the two procedures.
        If FinestraQueryChiamate.ShowNoDialogConDati(NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, VersioneDatabase, StringaCountSQL, StringaCountSQLFallBack1, StringaCountSQLFallBack2, StringaQuerySQL, StringaQuerySQLFallBack1, StringaQuerySQLFallBack2, TipoElencoChiamate.CHIAMATE_APERTE, ProgressBarCaricamentoDati, TitoloFinestra, False) = True Then

            Application.DoEvents()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' The load, focus and cursor sequence matches the 250 variant step for step.
            FinestraQueryChiamate.CaricaTabellaStoricoChiamateAsincrona()

            FinestraQueryChiamate.Focus()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default

        End If

    End Sub


    ''' <summary>
    ''' Variant 350 of the open-calls list. Instead of complete statements, it takes the main query
    ''' as FROM, JOIN and WHERE fragments, followed by two fallback levels of the same three
    ''' fragments. It also takes SwSelectWithDistinct and the Asset reference PuntatoreStruttura,
    ''' neither of which the 250 and 300 call lists receive.
    ''' </summary>
    Public Sub MostraQueryChiamate350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal VersioneDatabase As System.Version, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal StringaFromSQLFallBackPrimoLivello As String, ByVal StringaJoinSQLFallBackPrimoLivello As String, ByVal StringaWhereSQLFallBackPrimoLivello As String, ByVal StringaFromSQLFallBackSecondoLivello As String, ByVal StringaJoinSQLFallBackSecondoLivello As String, ByVal StringaWhereSQLFallBackSecondoLivello As String, ByVal TitoloFinestra As String, ByRef PuntatoreStruttura As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FinestraQueryChiamate As FormElencoChiamateEreditato350
        FinestraQueryChiamate = New FormElencoChiamateEreditato350

        FinestraQueryChiamate.MdiParent = FinestraMDIMain_global

        ' The nine fragments go in three triplets: main, first-level fallback, second-level
        ' fallback. Each triplet runs FROM, JOIN, WHERE. If a JOIN is placed where a WHERE
        ' belongs, the form simply gets the wrong text. After the fragments come the fixed list
        ' type, the progress bar, the title, PuntatoreStruttura and the trailing False.
        If FinestraQueryChiamate.ShowNoDialogConDati(NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, VersioneDatabase, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, StringaFromSQLFallBackPrimoLivello, StringaJoinSQLFallBackPrimoLivello, StringaWhereSQLFallBackPrimoLivello, StringaFromSQLFallBackSecondoLivello, StringaJoinSQLFallBackSecondoLivello, StringaWhereSQLFallBackSecondoLivello, TipoElencoChiamate.CHIAMATE_APERTE, ProgressBarCaricamentoDati, TitoloFinestra, PuntatoreStruttura, False) = True Then

            Application.DoEvents()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' The asynchronous load starts only after the form has accepted the fragments and the
            ' distinct switch.
            FinestraQueryChiamate.CaricaTabellaStoricoChiamateAsincrona()

            FinestraQueryChiamate.Focus()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default

        End If

    End Sub


    ''' <summary>
    ''' Identical to MostraQueryChiamate350 except for the FormElencoChiamateEreditato351 class.
    ''' Every argument, including the three fragment triplets, is forwarded in the same order.
    ''' </summary>
    Public Sub MostraQueryChiamate351(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal VersioneDatabase As System.Version, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal StringaFromSQLFallBackPrimoLivello As String, ByVal StringaJoinSQLFallBackPrimoLivello As String, ByVal StringaWhereSQLFallBackPrimoLivello As String, ByVal StringaFromSQLFallBackSecondoLivello As String, ByVal StringaJoinSQLFallBackSecondoLivello As String, ByVal StringaWhereSQLFallBackSecondoLivello As String, ByVal TitoloFinestra As String, ByRef PuntatoreStruttura As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FinestraQueryChiamate As FormElencoChiamateEreditato351
        FinestraQueryChiamate = New FormElencoChiamateEreditato351

        FinestraQueryChiamate.MdiParent = FinestraMDIMain_global

        ' Same argument order as the 350 call, so a change to one of these two calls normally has
        ' to be mirrored in the other.
        If FinestraQueryChiamate.ShowNoDialogConDati(NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, VersioneDatabase, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, StringaFromSQLFallBackPrimoLivello, StringaJoinSQLFallBackPrimoLivello, StringaWhereSQLFallBackPrimoLivello, StringaFromSQLFallBackSecondoLivello, StringaJoinSQLFallBackSecondoLivello, StringaWhereSQLFallBackSecondoLivello, TipoElencoChiamate.CHIAMATE_APERTE, ProgressBarCaricamentoDati, TitoloFinestra, PuntatoreStruttura, False) = True Then

            Application.DoEvents()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor

            FinestraQueryChiamate.CaricaTabellaStoricoChiamateAsincrona()

            FinestraQueryChiamate.Focus()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default

        End If

    End Sub


    ''' <summary>
    ''' Enterprise-services list using the 350 form class. It takes a single set of FROM, JOIN and
    ''' WHERE fragments, with no fallback levels and no database version. Unlike the call lists, it
    ''' does not switch the MDI frame to the wait cursor around the load.
    ''' </summary>
    Public Sub MostraQueryServiziEnterprise350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal TitoloFinestra As String, ByRef PuntatoreStruttura As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FinestraQueryServiziEnterprise350 As FormElencoServiziEnterpriseEreditato350
        FinestraQueryServiziEnterprise350 = New FormElencoServiziEnterpriseEreditato350

        FinestraQueryServiziEnterprise350.MdiParent = FinestraMDIMain_global

        ' The argument sequence is timeout, distinct switch, the three fragments, progress bar,
        ' title, Asset reference and the trailing False. The supplier and contract procedures
        ' below repeat this sequence exactly.
        If FinestraQueryServiziEnterprise350.ShowNoDialogConDati(NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, TitoloFinestra, PuntatoreStruttura, False) = True Then

            Application.DoEvents()

            ' When ShowNoDialogConDati returns True, the load is started right after message
            ' processing, with no cursor change on the frame.
            FinestraQueryServiziEnterprise350.CaricaTabellaServiziEnterpriseAsincrona()

            FinestraQueryServiziEnterprise350.Focus()

        End If

    End Sub


    ''' <summary>
    ''' Supplier list with the same shape as MostraQueryServiziEnterprise350: one fragment set, no
    ''' fallbacks, no cursor change. It loads through CaricaTabellaFornitoriAsincrona.
    ''' </summary>
    Public Sub MostraQueryFornitori350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal TitoloFinestra As String, ByRef PuntatoreStruttura As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FinestraQueryFornitori As FormElencoFornitoriEreditato350
        FinestraQueryFornitori = New FormElencoFornitoriEreditato350

        FinestraQueryFornitori.MdiParent = FinestraMDIMain_global

        If FinestraQueryFornitori.ShowNoDialogConDati(NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, TitoloFinestra, PuntatoreStruttura, False) = True Then

            Application.DoEvents()

            ' Runs only after the form has taken the fragments. With False from
            ' ShowNoDialogConDati the window gets neither data load nor focus.
            FinestraQueryFornitori.CaricaTabellaFornitoriAsincrona()

            FinestraQueryFornitori.Focus()

        End If

    End Sub


    ''' <summary>
    ''' Contract list with the same shape as the supplier and enterprise-services procedures. It
    ''' loads through CaricaTabellaContrattiAsincrona.
    ''' </summary>
    Public Sub MostraQueryContratti350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal TitoloFinestra As String, ByRef PuntatoreStruttura As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FinestraQueryContratti As FormElencoContrattiEreditato350
        FinestraQueryContratti = New FormElencoContrattiEreditato350

        FinestraQueryContratti.MdiParent = FinestraMDIMain_global

        If FinestraQueryContratti.ShowNoDialogConDati(NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, TitoloFinestra, PuntatoreStruttura, False) = True Then

            Application.DoEvents()

            ' Same ordering rule as the other lists: data first through ShowNoDialogConDati, then
            ' the asynchronous load, then focus.
            FinestraQueryContratti.CaricaTabellaContrattiAsincrona()

            FinestraQueryContratti.Focus()

        End If

    End Sub


    ''' <summary>
    ''' Workstation list with the 250 form class. It passes a single count and query pair with no
    ''' fallbacks, and forwards Asset1 after the title.
    ''' </summary>
    Public Sub MostraQueryPostazioni250(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal VersioneDatabase As System.Version, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String, ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FinestraQueryPostazioni As FormElencoPostazioniEreditato250
        FinestraQueryPostazioni = New FormElencoPostazioniEreditato250

        FinestraQueryPostazioni.MdiParent = FinestraMDIMain_global

        ' The call carries only the timeout, the two SQL strings, the progress bar, the title,
        ' Asset1 and the trailing False.
        If FinestraQueryPostazioni.ShowNoDialogConDati(NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) = True Then

            Application.DoEvents()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor

            FinestraQueryPostazioni.CaricaTabellaPostazioniAsincrona()

            FinestraQueryPostazioni.Focus()

            ' The default cursor returns after Focus, matching the call-list procedures.
            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default

        End If

    End Sub


    ''' <summary>
    ''' Workstation list with the 300 form class. Arguments and sequence are the same as
    ''' MostraQueryPostazioni250, including the wait cursor around the load.
    ''' </summary>
    Public Sub MostraQueryPostazioni300(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal VersioneDatabase As System.Version, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String, ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FinestraQueryPostazioni As FormElencoPostazioniEreditato300
        FinestraQueryPostazioni = New FormElencoPostazioniEreditato300

        FinestraQueryPostazioni.MdiParent = FinestraMDIMain_global

        If FinestraQueryPostazioni.ShowNoDialogConDati(NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) = True Then

            Application.DoEvents()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor

            FinestraQueryPostazioni.CaricaTabellaPostazioniAsincrona()

            FinestraQueryPostazioni.Focus()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default

        End If

    End Sub


    ''' <summary>
    ''' Workstation list with the 301 form class. It is the same as the 250 and 300 variants apart
    ''' from the class.
    ''' </summary>
    Public Sub MostraQueryPostazioni301(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal VersioneDatabase As System.Version, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String, ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FinestraQueryPostazioni As FormElencoPostazioniEreditato301
        FinestraQueryPostazioni = New FormElencoPostazioniEreditato301

        FinestraQueryPostazioni.MdiParent = FinestraMDIMain_global

        If FinestraQueryPostazioni.ShowNoDialogConDati(NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) = True Then

            Application.DoEvents()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor

            FinestraQueryPostazioni.CaricaTabellaPostazioniAsincrona()

            FinestraQueryPostazioni.Focus()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default

        End If

    End Sub


    ''' <summary>
    ''' Workstation list with the 302 form class. It passes the same data as the 250 to 301
    ''' variants, but leaves the frame cursor untouched during the load.
    ''' </summary>
    Public Sub MostraQueryPostazioni302(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal VersioneDatabase As System.Version, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String, ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FinestraQueryPostazioni As FormElencoPostazioniEreditato302
        FinestraQueryPostazioni = New FormElencoPostazioniEreditato302

        FinestraQueryPostazioni.MdiParent = FinestraMDIMain_global

        If FinestraQueryPostazioni.ShowNoDialogConDati(NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) = True Then

            Application.DoEvents()

            ' No wait cursor is set here, so the frame shows its normal cursor while this load
            ' call runs.
            FinestraQueryPostazioni.CaricaTabellaPostazioniAsincrona()

            FinestraQueryPostazioni.Focus()

        End If

    End Sub


    ''' <summary>
    ''' Workstation list with the 350 form class. The single count and query pair is replaced by the
    ''' distinct switch and one FROM, JOIN, WHERE set. There is no fallback and no cursor change.
    ''' </summary>
    Public Sub MostraQueryPostazioni350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal TitoloFinestra As String, ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FinestraQueryPostazioni As FormElencoPostazioniEreditato350
        FinestraQueryPostazioni = New FormElencoPostazioniEreditato350

        FinestraQueryPostazioni.MdiParent = FinestraMDIMain_global

        ' The three fragments sit between the distinct switch and the progress bar, in FROM, JOIN,
        ' WHERE order.
        If FinestraQueryPostazioni.ShowNoDialogConDati(NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) = True Then

            Application.DoEvents()

            FinestraQueryPostazioni.CaricaTabellaPostazioniAsincrona()

            FinestraQueryPostazioni.Focus()

        End If

    End Sub


    ''' <summary>
    ''' Workstation list with the 351 form class. Its argument list is identical to
    ''' MostraQueryPostazioni350.
    ''' </summary>
    Public Sub MostraQueryPostazioni351(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal TitoloFinestra As String, ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FinestraQueryPostazioni As FormElencoPostazioniEreditato351
        FinestraQueryPostazioni = New FormElencoPostazioniEreditato351

        FinestraQueryPostazioni.MdiParent = FinestraMDIMain_global

        If FinestraQueryPostazioni.ShowNoDialogConDati(NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) = True Then

            Application.DoEvents()

            FinestraQueryPostazioni.CaricaTabellaPostazioniAsincrona()

            FinestraQueryPostazioni.Focus()

        End If

    End Sub


    ''' <summary>
    ''' Hardware list with the 250 form class. Unlike the workstation lists, the hardware forms also
    ''' receive VersioneDatabase, placed right after the timeout.
    ''' </summary>
    Public Sub MostraQueryHardware250(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal VersioneDatabase As System.Version, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String, ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FinestraQueryHardware As FormElencoHardwareEreditato250
        FinestraQueryHardware = New FormElencoHardwareEreditato250

        FinestraQueryHardware.MdiParent = FinestraMDIMain_global

        ' Besides VersioneDatabase, the order matches the workstation call: count, query, progress
        ' bar, title, Asset1 and the trailing False.
        If FinestraQueryHardware.ShowNoDialogConDati(NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, VersioneDatabase, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) = True Then

            Application.DoEvents()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' The wait cursor set just above covers this load call and the Focus that follows.
            FinestraQueryHardware.CaricaTabellaHardwareAsincrona()

            FinestraQueryHardware.Focus()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default

        End If

    End Sub


    ''' <summary>
    ''' Hardware list with the 300 form class. It matches MostraQueryHardware250 step for step, wait
    ''' cursor included.
    ''' </summary>
    Public Sub MostraQueryHardware300(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal VersioneDatabase As System.Version, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String, ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FinestraQueryHardware As FormElencoHardwareEreditato300
        FinestraQueryHardware = New FormElencoHardwareEreditato300

        FinestraQueryHardware.MdiParent = FinestraMDIMain_global

        If FinestraQueryHardware.ShowNoDialogConDati(NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, VersioneDatabase, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) = True Then

            Application.DoEvents()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor

            FinestraQueryHardware.CaricaTabellaHardwareAsincrona()

            FinestraQueryHardware.Focus()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default

        End If

    End Sub


    ''' <summary>
    ''' Hardware list with the 302 form class. It passes the same data as the 250 and 300 variants
    ''' but does not change the frame cursor.
    ''' </summary>
    Public Sub MostraQueryHardware302(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal VersioneDatabase As System.Version, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String, ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FinestraQueryHardware As FormElencoHardwareEreditato302
        FinestraQueryHardware = New FormElencoHardwareEreditato302

        FinestraQueryHardware.MdiParent = FinestraMDIMain_global

        If FinestraQueryHardware.ShowNoDialogConDati(NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, VersioneDatabase, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) = True Then

            Application.DoEvents()

            ' The load runs without the wait cursor, unlike the 250 and 300 hardware variants.
            FinestraQueryHardware.CaricaTabellaHardwareAsincrona()

            FinestraQueryHardware.Focus()

        End If

    End Sub


    ''' <summary>
    ''' Hardware list with the 350 form class. It keeps VersioneDatabase after the timeout, then
    ''' passes the distinct switch and one FROM, JOIN, WHERE set in place of count and query
    ''' strings.
    ''' </summary>
    Public Sub MostraQueryHardware350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal VersioneDatabase As System.Version, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal TitoloFinestra As String, ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FinestraQueryHardware As FormElencoHardwareEreditato350
        FinestraQueryHardware = New FormElencoHardwareEreditato350

        FinestraQueryHardware.MdiParent = FinestraMDIMain_global

        ' The version goes before the distinct switch; that order must match the form's parameter
        ' list, since the two have different types.
        If FinestraQueryHardware.ShowNoDialogConDati(NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, VersioneDatabase, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, TitoloFinestra, Asset1, False) = True Then

            Application.DoEvents()

            FinestraQueryHardware.CaricaTabellaHardwareAsincrona()

            FinestraQueryHardware.Focus()

        End If

    End Sub


    ''' <summary>
    ''' Software components belonging to hardware objects, using the 250 form class. Besides the
    ''' count and query strings, it forwards SwIncludiScarico, SwIsHardware, an extra WHERE text for
    ''' the shown elements, and the current organisation and hardware GUIDs. It passes no trailing
    ''' flag.
    ''' </summary>
    Public Sub MostraQueryComponentiSoftwarePerOggettiHardware250(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal VersioneDatabase As System.Version, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal SwIncludiScarico As Boolean, ByVal SwIsHardware As Boolean, ByVal StringaWhereSQLMostraElementi As String, ByVal SIDOrganizzazioneCorrente As System.Guid, ByVal SIDHardwareCorrente As System.Guid, ByVal TitoloFinestra As String, ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FinestraQuerySoftware As FormSoftwareElencoApplicazioniEreditato250
        FinestraQuerySoftware = New FormSoftwareElencoApplicazioniEreditato250

        FinestraQuerySoftware.MdiParent = FinestraMDIMain_global

        ' The first argument, QueryStandard, selects the query kind.
        ' MostraQueryComponentiSoftwarePerServiziEnterprise302 drives this same form class with
        ' QueryServiziEnterprise instead, so that value is the only difference between the two
        ' calls.
        If FinestraQuerySoftware.ShowNoDialogConDati(TipoQueryHardwareSoftwareServizi.QueryStandard, NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, SwIncludiScarico, SwIsHardware, StringaWhereSQLMostraElementi, SIDOrganizzazioneCorrente, SIDHardwareCorrente) = True Then

            Application.DoEvents()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' The software table loads only after the form has taken both GUIDs and the extra
            ' WHERE text.
            FinestraQuerySoftware.CaricaTabellaSoftwareAsincrona()

            FinestraQuerySoftware.Focus()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default

        End If

    End Sub


    ''' <summary>
    ''' Variant 350 of the software-components list. Both the main query and the shown-elements
    ''' query arrive split into FROM, JOIN and WHERE, and the DISTINCT switch applies alongside
    ''' them.
    ''' </summary>
    Public Sub MostraQueryComponentiSoftwarePerOggettiHardware350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal VersioneDatabase As System.Version, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal SwIncludiScarico As Boolean, ByVal SwIsHardware As Boolean, ByVal StringaFromSQLMostraElementi As String, ByVal StringaJoinSQLMostraElementi As String, ByVal StringaWhereSQLMostraElementi As String, ByVal SIDOrganizzazioneCorrente As System.Guid, ByVal SIDHardwareCorrente As System.Guid, ByVal TitoloFinestra As String, ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FinestraQuerySoftware As FormSoftwareElencoApplicazioniEreditato350
        FinestraQuerySoftware = New FormSoftwareElencoApplicazioniEreditato350

        FinestraQuerySoftware.MdiParent = FinestraMDIMain_global

        ' Order after the title: the two switches, the shown-elements triplet, the organisation
        ' GUID, then the hardware GUID. The two GUIDs share a type, so swapping them would not be
        ' caught at compile time.
        If FinestraQuerySoftware.ShowNoDialogConDati(TipoQueryHardwareSoftwareServizi.QueryStandard, NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, TitoloFinestra, SwIncludiScarico, SwIsHardware, StringaFromSQLMostraElementi, StringaJoinSQLMostraElementi, StringaWhereSQLMostraElementi, SIDOrganizzazioneCorrente, SIDHardwareCorrente) = True Then

            Application.DoEvents()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor

            FinestraQuerySoftware.CaricaTabellaSoftwareAsincrona()

            FinestraQuerySoftware.Focus()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default

        End If

    End Sub


    ''' <summary>
    ''' Software components for enterprise services. It builds a
    ''' FormSoftwareElencoApplicazioniEreditato250 form and selects enterprise mode through the
    ''' QueryServiziEnterprise kind passed as the first argument.
    ''' </summary>
    Public Sub MostraQueryComponentiSoftwarePerServiziEnterprise302(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal VersioneDatabase As System.Version, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal SwIncludiScarico As Boolean, ByVal SwIsHardware As Boolean, ByVal StringaWhereSQLMostraElementi As String, ByVal SIDOrganizzazioneCorrente As System.Guid, ByVal SIDHardwareCorrente As System.Guid, ByVal TitoloFinestra As String, ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FinestraQuerySoftware As FormSoftwareElencoApplicazioniEreditato250
        FinestraQuerySoftware = New FormSoftwareElencoApplicazioniEreditato250

        FinestraQuerySoftware.MdiParent = FinestraMDIMain_global

        ' Apart from the query kind, the argument list matches the standard 250 software call
        ' value for value.
        If FinestraQuerySoftware.ShowNoDialogConDati(TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise, NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, SwIncludiScarico, SwIsHardware, StringaWhereSQLMostraElementi, SIDOrganizzazioneCorrente, SIDHardwareCorrente) = True Then

            Application.DoEvents()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor

            FinestraQuerySoftware.CaricaTabellaSoftwareAsincrona()

            FinestraQuerySoftware.Focus()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default

        End If

    End Sub


    ''' <summary>
    ''' Variant 350 of the enterprise-services software list. It matches
    ''' MostraQueryComponentiSoftwarePerOggettiHardware350 except that the query kind is
    ''' QueryServiziEnterprise.
    ''' </summary>
    Public Sub MostraQueryComponentiSoftwarePerServiziEnterprise350(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal VersioneDatabase As System.Version, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal SwIncludiScarico As Boolean, ByVal SwIsHardware As Boolean, ByVal StringaFromSQLMostraElementi As String, ByVal StringaJoinSQLMostraElementi As String, ByVal StringaWhereSQLMostraElementi As String, ByVal SIDOrganizzazioneCorrente As System.Guid, ByVal SIDHardwareCorrente As System.Guid, ByVal TitoloFinestra As String, ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FinestraQuerySoftware As FormSoftwareElencoApplicazioniEreditato350
        FinestraQuerySoftware = New FormSoftwareElencoApplicazioniEreditato350

        FinestraQuerySoftware.MdiParent = FinestraMDIMain_global

        If FinestraQuerySoftware.ShowNoDialogConDati(TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise, NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati, TitoloFinestra, SwIncludiScarico, SwIsHardware, StringaFromSQLMostraElementi, StringaJoinSQLMostraElementi, StringaWhereSQLMostraElementi, SIDOrganizzazioneCorrente, SIDHardwareCorrente) = True Then

            Application.DoEvents()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' The wait cursor stays on the frame only until this load call and Focus return.
            FinestraQuerySoftware.CaricaTabellaSoftwareAsincrona()

            FinestraQuerySoftware.Focus()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default

        End If

    End Sub


    ''' <summary>
    ''' Hardware components belonging to hardware objects, using the 250 form class. It takes the
    ''' same arguments as the 250 software-components procedure, including QueryStandard and both
    ''' GUIDs. It loads through CaricaTabellaComponentiHardwareAsincrona.
    ''' </summary>
    Public Sub MostraQueryComponentiHardwarePerOggettiHardware250(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal VersioneDatabase As System.Version, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal SwIncludiScarico As Boolean, ByVal SwIsHardware As Boolean, ByVal StringaWhereSQLMostraElementi As String, ByVal SIDOrganizzazioneCorrente As System.Guid, ByVal SIDHardwareCorrente As System.Guid, ByVal TitoloFinestra As String, ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        Dim FinestraQueryHardware As FormHardwareElencoComponentiEreditato250
        FinestraQueryHardware = New FormHardwareElencoComponentiEreditato250

        FinestraQueryHardware.MdiParent = FinestraMDIMain_global

        If FinestraQueryHardware.ShowNoDialogConDati(TipoQueryHardwareSoftwareServizi.QueryStandard, NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, StringaCountSQL, StringaQuerySQL, ProgressBarCaricamentoDati, TitoloFinestra, SwIncludiScarico, SwIsHardware, StringaWhereSQLMostraElementi, SIDOrganizzazioneCorrente, SIDHardwareCorrente) = True Then

            Application.DoEvents()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' The component table loads only when ShowNoDialogConDati has returned True; otherwise
            ' the procedure ends without load, focus or cursor change.
            FinestraQueryHardware.CaricaTabellaComponentiHardwareAsincrona()

            FinestraQueryHardware.Focus()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default

        End If

    End Sub


End Module
