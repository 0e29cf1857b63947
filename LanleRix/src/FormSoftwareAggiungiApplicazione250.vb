''' <summary>
''' A modal dialog collects a description and adds it through a stored-procedure call as a manually
''' entered software component of one hardware item in an organization. ShowDialogConDati stores the
''' connection details and identifiers, builds the stored-procedure helper and blocks on ShowDialog.
''' It returns True only when the OK handler's insert succeeds; closing the form any other way
''' leaves the starting False.
''' </summary>
Public Class FormSoftwareAggiungiApplicazione250

    Private ValoreRitorno As Boolean = False
    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Int16
    Private VersioneDataBase As System.Version
    Private SIDOrganizzazioneCorrente As System.Guid 'SIDOrganizzazione, ossia a quale organizzazione appartiene
    Private SIDHardwareCorrente As System.Guid
    Private LogiXSP As LanleRix.StoredProcedures.SP

    Public Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Int16, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid) As Boolean
        ' The helper must exist before the next lines, because the database version is read
        ' through it.
        LogiXSP = New LanleRix.StoredProcedures.SP(Server, DataBase, ConnTimeOut)
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = Me.LogiXSP.VersioneRidottaDatabase(NomeServer, NomeDataBase)
        SIDOrganizzazioneCorrente = SIDOrganizzazione
        SIDHardwareCorrente = SIDHardware

        ' ShowDialog blocks until the form closes, so ValoreRitorno below already holds whatever
        ' the OK handler set.
        Me.ShowDialog()
        Return Me.ValoreRitorno
    End Function

    Private Sub FormSoftwareAggiungiApplicazione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        LabelDescrizioneApplicazione.BackColor = System.Drawing.SystemColors.Control
        TextBoxDescrizioneApplicazione.Text = ""

        ' Tab order is set in code: description box 0, OK 1, Annulla 2, so keyboard focus starts
        ' in the text box.
        Dim Ind As Integer = 0

        TextBoxDescrizioneApplicazione.TabIndex = Ind
        Ind += 1
        ButtonOK.TabIndex = Ind
        Ind += 1
        ButtonAnnulla.TabIndex = Ind
    End Sub

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Nuova_applicazione
        LabelDescrizioneApplicazione.Text = My.Resources.Descrizione_applicazione
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Trimming makes a description of only spaces count as empty, so it is rejected below.
        Dim DescrizioneApplicazione As String = Trim(TextBoxDescrizioneApplicazione.Text)

        If DescrizioneApplicazione <> "" Then
            LogiXSP.SPHardwareComponenteSoftwareAggiuntaManuale(NomeServer, NomeDataBase, False, SIDOrganizzazioneCorrente, SIDHardwareCorrente, "", DescrizioneApplicazione, False)
            ' Failure is reported through the helper's ErroreProcedura flag, not by a return value
            ' or exception.
            If Not LogiXSP.ErroreProcedura Then
                Me.ValoreRitorno = True
                MsgBox(My.Resources.L_applicazione_è_stata_creata_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                Me.Close()
            Else
                ' On failure the form stays open with the typed text, so the user can correct it
                ' and retry.
                MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            MsgBox(My.Resources.Impossibile_inserire_una_stringa_vuota, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If
    End Sub
End Class
