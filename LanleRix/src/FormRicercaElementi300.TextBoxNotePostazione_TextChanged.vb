' Keeps the search-type combo for station notes enabled only while the notes box holds text and at
' least one of the description, domain user, phone or e-mail boxes also holds text.
Imports LanleRix.Struttura
Imports LanleRix.DBM
Imports LanleRix.StoredProcedures

Partial Public Class FormRicercaElementi300
    Inherits System.Windows.Forms.Form

#Region " Variabili "

#End Region

#Region " Windows Form Designer generated code "

#End Region

#Region " Eventi Controlli "

    Private Sub TextBoxNotePostazione_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNotePostazione.TextChanged
        ' Trim makes whitespace-only text count as empty; the combo state is recomputed only when
        ' the notes text changes.
        If Trim(TextBoxNotePostazione.Text) <> "" Then
            If Trim(TextBoxDescrizionePostazione.Text) <> "" Or
                Trim(TextBoxUtenteDominioAssociato.Text) <> "" Or
                Trim(TextBoxTelefono.Text) <> "" Or
                Trim(TextBoxeMail.Text) <> "" Then
                ComboBoxTipoRicercaNotePostazione.Enabled = True
            Else
                ComboBoxTipoRicercaNotePostazione.Enabled = False

            End If
        Else
            ComboBoxTipoRicercaNotePostazione.Enabled = False
        End If
    End Sub

#End Region

End Class
