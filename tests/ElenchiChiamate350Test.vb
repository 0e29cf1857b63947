' Runs the same three checks on the 3.5.0 and 3.5.1 ticket-list forms, each created from the Type
' given by InlineData. Calls on the forms go through reflection or late binding. Every call that
' may open a window runs inside Modali, and the assertions count the windows it returns. The
' server tests show the main window, attach the list as its MDI child, and then open and load it
' against a named-pipe server.
Imports System.Windows.Forms

''' <summary>
''' 004 LanleRix (ticket lists 3.5.0 and 3.5.1): Find object with no row selected says so, and a
''' list or a row whose server cannot be reached says why it stays as it is. Part of the start test for its registry
''' set-up (restored by its Dispose) and helpers.
''' </summary>
Partial Public Class LanleRixStartTest

    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormElencoChiamateEreditato350))>
    <Xunit.InlineData(GetType(LanleRix.FormElencoChiamateEreditato351))>
    Public Sub TrovaOggettoSenzaRigheSelezionateLoDice(Tipo As Type)
        Using Elenco = DirectCast(Activator.CreateInstance(Tipo), Form)
            ' The click handler is non-public, so it is found by reflection and invoked with the
            ' form as its own sender.
            Dim Trova = Tipo.GetMethod("MenuStripChiamateTrovaOggetto_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' One message box (no object selected) and no error.
            Xunit.Assert.Single(Modali(Sub() Trova.Invoke(Elenco, {Elenco, EventArgs.Empty})))
        End Using
    End Sub

    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormElencoChiamateEreditato350))>
    <Xunit.InlineData(GetType(LanleRix.FormElencoChiamateEreditato351))>
    Public Sub ElencoTicketConServerIrraggiungibileMostraLErrore(Tipo As Type)
        PreparaRegistro(0, 0, 1000, 700)
        Using Finestra As New LanleRix.FormMDIMain
            Finestra.Show()
            Application.DoEvents()
            Dim Elenco As Object = Activator.CreateInstance(Tipo)
            Elenco.MdiParent = Finestra
            ' Elenco is typed Object, so this call and the loads below bind late by name; a
            ' renamed member or a changed signature fails only when the test runs.
            Elenco.ShowNoDialogConDati("np:nessuno", "LanleRix", 5, New Version(3, 5, 0), False, " from StoricoChiamate", "", "", "", "", "", "", "", "", LanleRix.TipoElencoChiamate.CHIAMATE_APERTE, Barra(Finestra), "T", Nothing, False)
            ' Single demands exactly one window, the connection error, so a second window such as
            ' an exception dialog fails the test.
            Xunit.Assert.Single(Modali(Sub() Elenco.CaricaTabellaStoricoChiamateAsincrona()))
            Finestra.Close()
        End Using
    End Sub

    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormElencoChiamateEreditato350))>
    <Xunit.InlineData(GetType(LanleRix.FormElencoChiamateEreditato351))>
    Public Sub RigaTicketConServerIrraggiungibileMostraLErrore(Tipo As Type)
        PreparaRegistro(0, 0, 1000, 700)
        Using Finestra As New LanleRix.FormMDIMain
            Finestra.Show()
            Application.DoEvents()
            Dim Elenco As Object = Activator.CreateInstance(Tipo)
            Elenco.MdiParent = Finestra
            Elenco.ShowNoDialogConDati("np:nessuno", "LanleRix", 5, New Version(3, 5, 0), False, " from StoricoChiamate", "", "", "", "", "", "", "", "", LanleRix.TipoElencoChiamate.CHIAMATE_APERTE, Barra(Finestra), "T", Nothing, False)
            ' This load only prepares the grid; the window it shows is not checked here.
            Modali(Sub() Elenco.CaricaTabellaStoricoChiamateAsincrona())
            Dim Griglia = DirectCast(DirectCast(Elenco, Form).Controls.Find("GrigliaDatiVB", True)(0), DataGridView)
            ' Adds one row whose Tag holds a ticket pointer, so reading row 0 has a row to read
            ' and must go to the server.
            Griglia.Rows(Griglia.Rows.Add()).Tag = New LanleRix.StoredProcedures.PuntatoreOggettoTicket(Guid.NewGuid, Guid.NewGuid, 2024S, 1)
            Xunit.Assert.Single(Modali(Sub() Elenco.LeggiRigaTabellaChiamate(0, Guid.Empty, 0S, 0)))
            Finestra.Close()
        End Using
    End Sub

End Class
