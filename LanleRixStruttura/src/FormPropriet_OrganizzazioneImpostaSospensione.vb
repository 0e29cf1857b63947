' A modal dialog that collects a note and suspends one organization through a stored procedure.
' The caller opens it with ShowDialogConDati, which stores the server, database, timeout and
' organization ID in private fields before showing the form. Load localizes the texts, clears the
' note and sets the tab order. OK passes the stored values and the trimmed note to
' SPOrganizzazioneSospendi, while Annulla just closes.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.CCorrezioneQuery
Imports LanleRix.ModuliComuni.CLingua

Public Class FormProprietàOrganizzazioneImpostaSospensione

    ''' <summary>
    ''' These four fields are set only by ShowDialogConDati, so opening the form with plain
    ''' ShowDialog leaves them unset when OK is clicked.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private SIDOrganizzazione_internal As Guid

    Public Sub New()
        ' La chiamata è richiesta dalla finestra di progettazione.
        InitializeComponent()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub
    ''' <summary>
    ''' The fields must be assigned before ShowDialog, because ShowDialog blocks until the form
    ''' closes.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid)
        Me.NomeServer_internal = NomeServer
        Me.NomeDataBase_internal = NomeDataBase
        Me.ConnectionTimeOut_internal = ConnectionTimeOut
        Me.SIDOrganizzazione_internal = SIDOrganizzazione

        Me.ShowDialog()

    End Sub

    Private Sub FormProprietàOrganizzazioneImpostaSospensione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Globalizzazione delle etichette
        Me.GlobalizzaControlli()

        ' Colore della label note
        Me.LabelNote.BackColor = System.Drawing.SystemColors.Control

        'Note
        Me.TextBoxNote.Text = ""


        ' Definizione della sequenza dei controlli premendo il tasto TAB:

        Dim i As Integer = 0

        'Note
        Me.TextBoxNote.TabIndex = i
        ' The resulting tab order is TextBoxNote 0, ButtonOK 1, ButtonAnnulla 2.
        i = i + 1  ' Incrementa il contatore

        ' pulsante OK
        Me.ButtonOK.TabIndex = i
        i = i + 1  ' Incrementa il contatore

        'pulsante annulla
        Me.ButtonAnnulla.TabIndex = i

    End Sub
    Sub GlobalizzaControlli()

        ' Titolo della finestra
        Me.Text = My.Resources.Resources.Imposta_sospensione_amministrativa

        LabelNote.Text = My.Resources.Resources.Note_sospensione

        ButtonOK.Text = My.Resources.Resources.Imposta
        ButtonAnnulla.Text = My.Resources.Resources.Annulla

    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        Me.Close()

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' A new SP is built on each click from the stored connection values.
        Dim SP As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        SP.SPOrganizzazioneSospendi(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione_internal, TextBoxNote.Text.Trim)

        ' Both branches show SP.DescrizioneErrore. On failure the form stays open, so the user can
        ' edit the note and retry or cancel.
        If Not SP.ErroreProcedura Then

            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Resources.Sospensione_amministrativa)

            'chiusura della finestra
            Me.Close()

        Else

            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

        End If


    End Sub

End Class
