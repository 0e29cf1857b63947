Public Class FormPostazioneContattoAlternativo
    ''' <summary>
    ''' Set to True only in ButtonOK_Click; every other way of closing leaves it False, which
    ''' ShowDialogConDati returns as cancellation.
    ''' </summary>
    Dim SwValoreRitorno_internal As Boolean = False


    ''' <summary>
    ''' Mostra il Form in modalità dialog, caricando i dati passati
    ''' </summary>
    ''' <param name="NomeServer">Nome del server su cui è registrata l'istanza di DormeNix</param>
    ''' <param name="NomeDatabase">Nome del database di LanleRix</param>
    ''' <param name="ConnectionTimeOut">TimeOut della connessione</param>
    ''' <param name="NomeContattoAlternativo">Nome del contatto</param>
    ''' <param name="TelefonoContattoAlternativo">Telefono del contatto</param>
    ''' <param name="EMailContattoAlternativo">Indirizzo eMail del contato</param>
    ''' <param name="IndirizzoContattoAlternativo">Indirizzo del contato</param>
    ''' <param name="NoteContattoAlternativo">Annotazioni generiche</param>
    ''' <returns>Ritorna un Boolean; True se l'utente ha confermato i dati, false se ha premuto Annulla</returns>
    Public Overloads Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short _
                       , ByRef NomeContattoAlternativo As String _
                       , ByRef TelefonoContattoAlternativo As String _
                       , ByRef EMailContattoAlternativo As String _
                       , ByRef IndirizzoContattoAlternativo As String _
                       , ByRef NoteContattoAlternativo As String _
                       ) As Boolean
        ' Loaded before ShowDialog so the dialog opens showing the caller's values.
        ControlloChiamataContattoAlternativo.CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut _
                     , StoredProcedures.StatusChiamata.INDEFINITO _
                     , NomeContattoAlternativo _
                     , TelefonoContattoAlternativo _
                     , EMailContattoAlternativo _
                     , IndirizzoContattoAlternativo _
                     , NoteContattoAlternativo _
                     )
        ' Blocks until Close; the DialogResult is ignored and the outcome is read from
        ' SwValoreRitorno_internal.
        Me.ShowDialog()
        ' The ByRef values are overwritten only on OK; on Annulla, Esc or the close box the caller
        ' keeps what it passed in.
        If SwValoreRitorno_internal = True Then
            NomeContattoAlternativo = ControlloChiamataContattoAlternativo.NomeContattoAlternativo
            TelefonoContattoAlternativo = ControlloChiamataContattoAlternativo.TelefonoContattoAlternativo
            EMailContattoAlternativo = ControlloChiamataContattoAlternativo.eMailContattoAlternativo
            IndirizzoContattoAlternativo = ControlloChiamataContattoAlternativo.IndirizzoContattoAlternativo
            NoteContattoAlternativo = ControlloChiamataContattoAlternativo.NoteContattoAlternativo
        End If
        Return SwValoreRitorno_internal
    End Function


    Private Sub GlobalizzaControlli()
        Me.Text = My.Resources.Contatto_alternativo
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub


    Private Sub FormPostazioneContattoAlternativo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        Dim i As Integer = 0
        ' This tab order replaces the designer values: data control first, then OK, then Annulla.
        Me.ControlloChiamataContattoAlternativo.TabIndex = i
        i = i + 1
        Me.ButtonOK.TabIndex = i
        i = i + 1
        Me.ButtonAnnulla.TabIndex = i
    End Sub


    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Set before Close so the flag is already True when ShowDialog returns in
        ' ShowDialogConDati.
        SwValoreRitorno_internal = True
        Me.Close()
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        Me.Close()

    End Sub

End Class
