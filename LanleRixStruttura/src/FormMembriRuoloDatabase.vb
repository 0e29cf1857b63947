''' <summary>
''' Shows the members of a database role in a modal window. Callers open it through
''' ShowDialogConDati, which stores the connection data and object name, restores the saved window
''' size and hands the data to ControlloAppartenenzaARuolo before the dialog opens. The member table
''' is loaded only once the form is visible, and the window size is saved back to the registry on
''' closing.
''' </summary>
Public Class FormMembriRuoloDataBase

    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short

    Private NomeOggetto As String
    Private ChiaviRegistro_internal As New LanleRix.Registry.ChiaviRegistro
    Private SwFormInCaricamento As Boolean = True

    Public Sub ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, _
                                 ByVal ConnTimeOut As Short, _
                                 ByVal NomeOggettoDataBase As String)

        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut

        NomeOggetto = NomeOggettoDataBase

        'Carica dal registro le dimensioni della finestra
        Width = ChiaviRegistro_internal.FinestraMembriRuoloDatabase_Width
        Height = ChiaviRegistro_internal.FinestraMembriRuoloDatabase_Height

        ' The connection data must be set before ShowDialog, because the Shown handler loads the
        ' member table while the dialog is already open.
        ControlloAppartenenzaARuolo.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, NomeOggetto)

        ShowDialog()

    End Sub

    Private Sub FormProprietàOggettoDataBase_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Salva sul registro le dimensioni della maschera attuale
        ChiaviRegistro_internal.FinestraMembriRuoloDatabase_Width = Width
        ChiaviRegistro_internal.FinestraMembriRuoloDatabase_Height = Height

    End Sub

    Private Sub FormProprietàOggettoDataBase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        ' Tab order is assigned in sequence: role control 0, help button 1, close button 2.
        Dim IndiceTabulazione As Int32 = 0

        ControlloAppartenenzaARuolo.TabIndex = IndiceTabulazione
        IndiceTabulazione = IndiceTabulazione + 1

        ButtonHelp.TabIndex = IndiceTabulazione
        IndiceTabulazione = IndiceTabulazione + 1

        ButtonChiudi.TabIndex = IndiceTabulazione

    End Sub

    Private Sub FormProprietàOggettoDataBase_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Close stays disabled and the wait cursor shows until the member table has loaded, then
        ' both are restored.
        ButtonChiudi.Enabled = False
        Cursor = Cursors.WaitCursor

        ControlloAppartenenzaARuolo.CaricaTabellaMembri()

        Cursor = Cursors.Default
        SwFormInCaricamento = False
        ButtonChiudi.Enabled = True

    End Sub

    Public Sub GlobalizzaControlli()

        Text = My.Resources.Membri_del_ruolo_del_database
        ButtonChiudi.Text = My.Resources.Chiudi

    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        Dim ClHelp35 As New LanleRix.StoredProcedures.Help35
        ' The stored timeout goes to ModuliComuni, and help opens at the security topic of the
        ' help file.
        Dim AppModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
        AppModuliComuni.ShowHelp(Me, ClHelp35.HelpFile, CStr(HelpNavigator.Topic), _
                                 ClHelp35.TPSicurezza)
    
    End Sub

End Class
