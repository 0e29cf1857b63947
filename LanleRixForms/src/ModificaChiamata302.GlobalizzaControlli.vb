' Sets the user-facing captions of the ModificaChiamata302 control (labels, tab page headers and
' buttons) from the project's string resources, and assigns the calendar images to its picture
' boxes. All the work happens in one method that reads each My.Resources property in turn and
' writes it over the text or image set at design time. The control fields are used directly, so
' the method needs the designer-created controls to exist before it runs. Nothing else is read or
' changed, so the order of the assignments does not matter.
Imports LanleRix.ModuliComuni.Funzioni
Imports LanleRix.ModuliComuni.Costanti
Partial Public Class ModificaChiamata302
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Each My.Resources property is looked up at call time for the resource culture, which
    ''' defaults to the current UI culture. Calling the method again after changing
    ''' Thread.CurrentThread.CurrentUICulture therefore re-applies every caption in the new
    ''' language. If it is called before the controls are created, the first assignment throws a
    ''' NullReferenceException.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.LabelOrganizzazione1.Text = My.Resources.Organizzazione
        Me.LabelNumeroChiamata1.Text = My.Resources.Numero_ticket
        Me.LabelScadenzaRisposta1.Text = My.Resources.Scadenza_risposta
        Me.LabelScadenzaChiusura1.Text = My.Resources.Scadenza_chiusura
        Me.LabelStatoChiamata1.Text = My.Resources.Status
        Me.LabelUrgenza.Text = My.Resources.Urgenza
        ' For a TabPage, Text is the caption shown on its tab header, not content inside the page.
        Me.TabPageGenerale.Text = My.Resources.Generale
        Me.TabPageGuasto.Text = My.Resources.Guasto
        Me.TabPageOperatore.Text = My.Resources.Operatore
        Me.TabPageServiziAccessori.Text = My.Resources.Servizi_aggiuntivi
        Me.TabPageFlag.Text = My.Resources.Flag

        Me.TabPageSospensione.Text = My.Resources.Sospensione
        Me.TabPageChiusura.Text = My.Resources.Chiusura
        Me.TabPageSLA.Text = My.Resources.SLA
        Me.TabPageDocumenti.Text = My.Resources.Documenti
        Me.TabPageWorkInfo.Text = My.Resources.WorkInfo
        Me.TabPageGenealogia.Text = My.Resources.Genealogia
        Me.LabelNomeContatto.Text = My.Resources.Nome_contatto
        Me.LabelEMailContatto.Text = My.Resources.eMail
        Me.LabelTelefonoContatto.Text = My.Resources.Telefono
        Me.ButtonModificaHardware.Text = My.Resources.Sostituisci_oggetto
        Me.ButtonProprietàPostazione.Text = My.Resources.Postazione
        Me.LabelComandiOggetto.Text = My.Resources.Comandi_dell_oggetto
        Me.ButtonProprietàOggetto.Text = My.Resources.Proprietà
        Me.ButtonSpostaOggetto.Text = My.Resources.Sposta
        Me.ButtonScaricaOggetto.Text = My.Resources.Scarica

        Me.LabelGuasto.Text = My.Resources.Guasto
        Me.LabelNoteGuasto.Text = My.Resources.Note_guasto

        Me.LabelDataApertura1.Text = My.Resources.Data_apertura
        Me.LabelOperatoreApertura1.Text = My.Resources.Operatore_apertura

        Me.LabelGruppoSupporto.Text = My.Resources.Gruppo_supporto
        Me.LabelOperatoreAssegnato1.Text = My.Resources.Operatore_assegnato
        Me.LabelDataAssegnazione1.Text = My.Resources.Data_assegnazione
        Me.LabelOperatoreAssegnazione1.Text = My.Resources.Operatore_assegnazione
        Me.LabelOperatoreAssegnazione1.Text = My.Resources.Operatore_assegnazione
        Me.ButtonAssegnaChiamata.Text = My.Resources.Assegna_operatore

        Me.LabelServizioAccessorio.Text = My.Resources.Descrizione_servizio
        Me.ButtonAggiungiServizio.Text = My.Resources.Aggiungi

        ' The three flag labels each read a separate resource, so they can be renamed
        ' independently.
        Me.LabelFlag1.Text = My.Resources.Flag1
        Me.LabelFlag2.Text = My.Resources.Flag2
        Me.LabelFlag3.Text = My.Resources.Flag3

        Me.LabelSospensione.Text = My.Resources.Sospensione
        Me.LabelNoteSospensione1.Text = My.Resources.Note_sospensione
        Me.LabelDataSospensione1.Text = My.Resources.Data_sospensione
        Me.LabelOperatoreSospensione1.Text = My.Resources.Operatore_sospensione
        Me.ButtonSospendiChiamata.Text = My.Resources.Sospendi
        Me.ButtonRiattivaChiamata.Text = My.Resources.Riattiva

        Me.LabelRiparazione.Text = My.Resources.Riparazione
        Me.LabelNoteRiparazione1.Text = My.Resources.Note_guasto

        Me.LabelDataChiusura1.Text = My.Resources.Data_chiusura
        Me.LabelOperatoreChiusura1.Text = My.Resources.Operatore_chiusura
        Me.ButtonChiudiChiamata.Text = My.Resources.Chiudi

        Me.LabelContratto.Text = My.Resources.Contratto
        Me.LabelTipoPriorità.Text = My.Resources.Priorità
        Me.LabelTipoCopertura.Text = My.Resources.Copertura
        Me.LabelMinutiResponse2.Text = My.Resources.Risposta
        Me.LabelMinutiFix2.Text = My.Resources.Fix

        ' Both the visible and the hidden chart picture box get the same calendar image. The third
        ' picture box gets the separate IMG_CALENDARIO_VIETATO image.
        Me.PictureBoxGrafico.Image = My.Resources.IMG_CALENDARIO
        Me.PictureBoxGraficoNascosto.Image = My.Resources.IMG_CALENDARIO
        Me.PictureBoxGraficoNascostoVietato.Image = My.Resources.IMG_CALENDARIO_VIETATO

        Me.LabelDocumentiChiamata.Text = My.Resources.Documenti
        Me.LabelDataUltimaModifica1.Text = My.Resources.Ultima_modifica
        Me.LabelOperatoreUltimaModifica1.Text = My.Resources.Operatore_ultima_modifica
        Me.LabelWorkInfo.Text = My.Resources.WorkInfo
        ' This is the last caption set. Any control added to the form later stays at its designer
        ' text until a matching line is added here.
        Me.ButtonApriChiamataFiglia.Text = My.Resources.Apri_chiamata_figlia

    End Sub

End Class
