' Sets the form caption and the text of each hardware menu item from localized strings in
' My.Resources, so the labels appear in the resource culture in effect when the method runs.
Partial Public Class FormElencoHardwareEreditato302
    Inherits FormElencoHardwareEreditatoGenerico


    ''' <summary>
    ''' Call only after the menu items exist, because each assignment uses a control field; calling
    ''' it again reapplies the same strings.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Elenco_oggetti

        MenuStripHardwareProprietà.Text = My.Resources.Proprietà

        MenuStripHardwareTrova.Text = My.Resources.Trova

        MenuStripHardwareTrovaAccessori.Text = My.Resources.Trova_accessori
        MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Text = My.Resources.In_postazioni_di_un_tipo_specifico
        MenuStripHardwareTrovaAccessoriOvunque.Text = My.Resources.Ovunque

        MenuStripHardwareControlloRemoto.Text = My.Resources.Controllo_remoto

        MenuStripHardwareEsporta.Text = My.Resources.Esporta
        MenuStripHardwareEsportaOggetto.Text = My.Resources.Oggetto
        ' The " ..." suffix is added in code, so one Salva_come string serves the object, query
        ' and layout save entries.
        MenuStripHardwareEsportaOggettoSalva.Text = My.Resources.Salva_come + " ..."
        MenuStripHardwareEsportaOggettoInviaA.Text = My.Resources.Invia_a + " ..."
        MenuStripHardwareEsportaQuery.Text = My.Resources.Query
        MenuStripHardwareEsportaQuerySalva.Text = My.Resources.Salva_come + " ..."
        MenuStripHardwareEsportaQueryInviaA.Text = My.Resources.Invia_a + " ..."

        MenuStripHardwareAggiorna.Text = My.Resources.Aggiorna

        MenuStripHardwareColonne.Text = My.Resources.Colonne
        MenuStripHardwareColonneGestisci.Text = My.Resources.Gestisci

        MenuStripHardwareLayout.Text = My.Resources.Layout
        MenuStripHardwareLayoutSalva.Text = My.Resources.Salva_come + " ..."
        MenuStripHardwareLayoutApplica.Text = My.Resources.Applica_layout
        MenuStripHardwareLayoutElimina.Text = My.Resources.Elimina_layout

        ' This item's text comes from the Sposta resource, not from a resource matching its own
        ' name.
        MenuStripHardwareTrasferisci.Text = My.Resources.Sposta
        MenuStripHardwareScarica.Text = My.Resources.Scarica
        MenuStripHardwareListaTrasferimenti.Text = My.Resources.Lista_trasferimenti

        MenuStripHardwareApriChiamata.Text = My.Resources.Apri_ticket

        ' This uses Elimina, unlike the layout delete entry, which uses Elimina_layout.
        MenuStripHardwareElimina.Text = My.Resources.Elimina

    End Sub
End Class
