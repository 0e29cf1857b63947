' Collects a Windows login written as domain\name, checks its shape and registers it in the
' database through the SPUtenteNTAggiungi method of the SP object. A caller opens the form with
' ShowDialogConDati, which builds the SP instance and stores server, database and timeout before
' showing it modally, so every field the OK handler reads is already set before any click.
' ButtonOK_Click normalises the text with PrimaDellaBarra and DopoDellaBarra and calls the
' database only when the rebuilt string matches the input. ValoreRitorno starts False and becomes
' True only after a successful add, and ShowDialogConDati returns that value.
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni
Imports LanleRix.Forms


Partial Public Class FormNuovaLoginSistema
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent.

    End Sub

    ''' <summary>
    ''' Stays False unless the login was added, so closing the form without a successful OK reports
    ''' no change to the caller.
    ''' </summary>
    Private ValoreRitorno As Boolean = False

    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Int16
    Private VersioneDataBase As Version

    Private LogiXSP As SP

    Public Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Int16) As Boolean
        LogiXSP = New SP(Server, DataBase, ConnTimeOut)
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut

        VersioneDataBase = LogiXSP.VersioneRidottaDatabase(NomeServer, NomeDataBase)

        ' ShowDialog blocks until the form closes, so ValoreRitorno already holds the outcome of
        ' the OK handler when it is returned.
        ShowDialog()
        Return ValoreRitorno
    End Function

    Private Sub FormNuovaLoginSistema_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '
        Dim IndiceTabulazione As Integer
        '
        GlobalizzaControlli()
        '
        LabelNuovaLogin.BackColor = SystemColors.Control
        '
        TextBoxNuovaLogin.Text = ""
        '
        IndiceTabulazione = 0
        ' Tab order is the login text box first, then Help, OK and Annulla.
        TextBoxNuovaLogin.TabIndex = IndiceTabulazione
        IndiceTabulazione = IndiceTabulazione + 1
        ButtonHelp.TabIndex = IndiceTabulazione
        IndiceTabulazione = IndiceTabulazione + 1
        ButtonOK.TabIndex = IndiceTabulazione
        IndiceTabulazione = IndiceTabulazione + 1
        ButtonAnnulla.TabIndex = IndiceTabulazione
    End Sub

    Public Sub GlobalizzaControlli()
        '
        Text = My.Resources.Nuova_login
        LabelNuovaLogin.Text = My.Resources.Nuova_login
        LabelNota.Text = My.Resources.NOTA_il_formato_deve_essere_nome_dominio_nome_login_e_la_login_deve_essere_già_stata_creata_dall_amministratore_del_dominio
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
        '
    End Sub

    Private Function PrimaDellaBarra(ByVal StringaUtente As String) As String
        Dim t As Integer
        Dim StringaRestituita As String

        StringaRestituita = ""

        For t = 1 To Len(StringaUtente)
            '
            If Mid(StringaUtente, t, 1) = "\" Then

                Exit For

            End If

            StringaRestituita = StringaRestituita & UCase(Mid(StringaUtente, t, 1))

        Next

        PrimaDellaBarra = StringaRestituita

    End Function

    ''' <summary>
    ''' Scans from the end back to the last backslash and returns what follows it, lower-cased; with
    ''' no backslash the whole string comes back lower-cased, e.g. DOM\USER gives user.
    ''' </summary>
    Private Function DopoDellaBarra(ByVal StringaUtente As String) As String
        Dim t As Integer
        Dim StringaRestituita As String

        StringaRestituita = ""

        For t = Len(StringaUtente) To 1 Step -1

            If Mid(StringaUtente, t, 1) = "\" Then

                Exit For

            End If

            StringaRestituita = LCase(Mid(StringaUtente, t, 1)) & StringaRestituita

        Next

        DopoDellaBarra = StringaRestituita

    End Function

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim StringaUtente As String
        Dim StringaUtenteInput As String
        '
        StringaUtenteInput = UCase(Trim(TextBoxNuovaLogin.Text))
        StringaUtente = UCase(PrimaDellaBarra(StringaUtenteInput) & "\" & DopoDellaBarra(StringaUtenteInput))
        '
        If StringaUtente = StringaUtenteInput Then
            '
            StringaUtente = PrimaDellaBarra(StringaUtenteInput) & "\" & DopoDellaBarra(StringaUtenteInput)
            '
            LogiXSP.SPUtenteNTAggiungi(NomeServer, NomeDataBase, False, StringaUtente)
            ' On error the description from the SP object is shown and the form stays open with
            ' the text selected for retyping, leaving ValoreRitorno False.
            If Not LogiXSP.ErroreProcedura Then
                '
                ValoreRitorno = True
                Close()
                '
            Else
                '
                MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                TextBoxNuovaLogin.SelectAll()
                '
            End If
            '
            Exit Sub
        Else
            ' The shape check failed, so nothing is sent to the database.
            MsgBox(My.Resources.Login_non_corretta_Specificare_la_login_nel_formato_NomeDominio_NomeUtente, MsgBoxStyle.Critical, My.Resources.Attenzione)
            TextBoxNuovaLogin.SelectAll()
            '
            Exit Sub
        End If

    End Sub


    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim Help35 As Help35
        Dim LanleRixModuloComuni As LanleRix.ModuliComuni.ModuliComuni

        Help35 = New Help35
        '
        LanleRixModuloComuni = New LanleRix.ModuliComuni.ModuliComuni(30)
        ' Opens the help file at the topic given by Help35.TPSicurezzaUtentiEGruppiMicrosoft.
        LanleRixModuloComuni.ShowHelp(Me, Help35.HelpFile, CStr(HelpNavigator.Topic), Help35.TPSicurezzaUtentiEGruppiMicrosoft)

    End Sub


    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
    End Sub

End Class
