' A modal dialog that asks for a date range, the SLA measure to show (response, start of
' processing or fix) and a minimum percentage. ShowDialogConDati stores the connection settings
' and identifiers, prepares the date pickers and shows the form modally. When the form closes, it
' returns ValoreRitorno. The Load handler localizes the texts and sets the tab order, and the Help
' button opens the SLA statistics help topic.
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni.FunzioniRegistry
Imports LanleRix.Forms.NotifyBox

Public Class FormVisualizzaSLA
    ''' <summary>
    ''' Read by ShowDialogConDati only after ShowDialog returns, so whatever it holds when the
    ''' dialog closes is the caller's result.
    ''' </summary>
    Dim ValoreRitorno As String = ""
    Dim NomeServer As String
    Dim NomeDatabase As String
    Dim ConnectionTimeOut As Short
    Dim VersioneDatabase As Version
    Dim SIDOrganizzazione As Guid
    Dim SIDFornitore As Guid
    Dim SIDContratto As Guid
    Dim SIDTipoGruppoSupporto1 As Guid
    Dim SIDTipoGruppoSupporto2 As Guid
    Dim SIDGruppoSupporto As Guid
    Dim SIDOperatore As Guid
    Dim ChiaviRegistro As New ChiaviRegistro

#Region " Codice generato da Progettazione Windows Form "

    ''' <summary>
    ''' Funzione di ingresso: INPUT
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDatabase As Version, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid, ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid, ByVal SIDOperatore As Guid) As String
        ' The parameters have the same names as the fields, so Me. is needed to assign the fields
        ' rather than the parameters themselves.
        Me.NomeServer = NomeServer
        Me.NomeDatabase = NomeDatabase
        Me.ConnectionTimeOut = ConnectionTimeOut
        Me.VersioneDatabase = VersioneDatabase
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDFornitore = SIDFornitore
        Me.SIDContratto = SIDContratto
        Me.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
        Me.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
        Me.SIDGruppoSupporto = SIDGruppoSupporto
        Me.SIDOperatore = SIDOperatore

        ' Both pickers start at DATA_DUMMY in short format, and this happens before ShowDialog, so
        ' Load sees them already set.
        CalendarioPersonalizzatoDataInizioPeriodo.Valore = DATA_DUMMY
        CalendarioPersonalizzatoDataInizioPeriodo.Format = DateTimePickerFormat.Short
        CalendarioPersonalizzatoDataFinePeriodo.Valore = DATA_DUMMY
        CalendarioPersonalizzatoDataFinePeriodo.Format = DateTimePickerFormat.Short

        If Me.VersioneDatabase < New Version(3, 5, 0) Then
            RadioButtonVisualizzaSLAPerStartProcessing.Enabled = False
        End If

        ' Blocks until the form closes, so the return below runs only after the user dismisses the
        ' dialog.
        Me.ShowDialog()

        Return ValoreRitorno
    End Function

#End Region

#Region " Codice eseguito quando il Form è creato "

    Private Sub FormVisualizzaSLA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs first so the localized texts are in place before the form is displayed.
        GlobalizzaControlli()

        LabelDescrizioneDataInizioPeriodo.BackColor = Color.Transparent
        LabelDescrizioneDataFinePeriodo.BackColor = Color.Transparent
        LabelDescrizioneVisualizzaSLAPer.BackColor = Color.Transparent
        LabelDescrizionePercentualeMinima.BackColor = Color.Transparent
        LabelDescrizionePerCento.BackColor = Color.Transparent

        ' The counter gives consecutive tab stops: dates 0 and 1, radio buttons 2 to 4,
        ' NumericUpDown1 5, OK 6, Annulla 7. Adding a control here shifts every later stop.
        Dim indiceTab As Integer = 0

        CalendarioPersonalizzatoDataInizioPeriodo.TabIndex = indiceTab
        indiceTab += 1
        CalendarioPersonalizzatoDataFinePeriodo.TabIndex = indiceTab
        indiceTab += 1
        RadioButtonVisualizzaSLAPerResponse.TabIndex = indiceTab
        indiceTab += 1
        RadioButtonVisualizzaSLAPerStartProcessing.TabIndex = indiceTab
        indiceTab += 1
        RadioButtonVisualizzaSLAPerFix.TabIndex = indiceTab
        indiceTab += 1
        NumericUpDown1.TabIndex = indiceTab
        indiceTab += 1
        ButtonOK.TabIndex = indiceTab
        indiceTab += 1
        ButtonAnnulla.TabIndex = indiceTab

    End Sub

#End Region

#Region " Globalizzazione "

    Public Sub GlobalizzaControlli()

        ' Every caption comes from My.Resources, so the shown language follows the resource
        ' culture.
        Me.Text = My.Resources.Calcolo_del_livello_di_servizio_SLA

        LabelDescrizioneDataInizioPeriodo.Text = My.Resources.Data_iniziale
        LabelDescrizioneDataFinePeriodo.Text = My.Resources.Data_finale
        LabelDescrizioneVisualizzaSLAPer.Text = My.Resources.Visualizza_SLA_per
        RadioButtonVisualizzaSLAPerResponse.Text = My.Resources.Risposta
        RadioButtonVisualizzaSLAPerStartProcessing.Text = My.Resources.Inizio_lavorazione
        RadioButtonVisualizzaSLAPerFix.Text = My.Resources.Chiusura
        LabelDescrizionePercentualeMinima.Text = My.Resources.Percentuale_minima
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

#End Region

#Region " Gestione eventi "

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        Dim sh As New LanleRix.StoredProcedures.Help35
        Dim ModComuni As New LanleRix.ModuliComuni.ModuliComuni(30)

        ' Opens the TPStatisticheSLA topic of the help file, passing HelpNavigator.Topic to
        ' ShowHelp as a string.
        ModComuni.ShowHelp(Me, sh.HelpFile, CStr(HelpNavigator.Topic), sh.TPStatisticheSLA)

    End Sub

#End Region

End Class
