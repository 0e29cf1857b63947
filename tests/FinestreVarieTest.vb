Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures

''' <summary>
''' 007 Forms: the rating dialog, the contract properties dialog, the supplier panel, the manual work period,
''' the inherited enterprise services list and the dependent-tickets diagram, with a database (here a
''' server that fails at once) out of reach.
''' </summary>
Public Class FinestreVarieTest

    Private Const SERVER As String = "np:nessuno"

    ' A rating dialog closed without saving does not report a saved rating.
    <Xunit.Fact>
    Public Sub ValutazioneAnnullataNonRisultaSalvata()
        Using Valutazione As New FormInserimentoValutazione350
            Dim Salvata As Boolean = True
            Dim Viste = Modali(Sub() Salvata = Valutazione.ShowDialogConDati(SERVER, "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, 2024, 7))
            Xunit.Assert.Contains("FormInserimentoValutazione350", Viste)
            Xunit.Assert.False(Salvata)
        End Using
    End Sub

    ' A new contract of a supplier shows the creation title, and OK follows the contract in the tab order.
    <Xunit.Fact>
    Public Sub ContrattoNuovoHaIlTitoloDiCreazione()
        Using Contratto As New FormProprietàContratto350
            Dim Argomenti As Object() = {SERVER, "LanleRix", CShort(5), Guid.NewGuid, Guid.NewGuid, Guid.Empty, ""}
            Modali(Sub() GetType(FormProprietàContratto350).GetMethod("ShowDialogConDati", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Contratto, Argomenti), DialogResult.Yes)
            Xunit.Assert.Equal("Creazione di un nuovo contratto", Contratto.Text)
            Xunit.Assert.Equal(1, Trova(Of Button)(Contratto, "ButtonOK").TabIndex)
        End Using
    End Sub

    ' A contract loaded into the panel after a new one can have documents added and deleted again.
    <Xunit.Fact>
    Public Sub ContrattoEsistenteDopoUnNuovoRiattivaIDocumenti()
        Using Contratto As New ProprietàContratto350
            Contratto.CaricaDati(SERVER, "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, Guid.Empty)
            Messaggi(Sub() Contratto.CaricaDati(SERVER, "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid))
            Xunit.Assert.True(Trova(Of Button)(Contratto, "ButtonAggiungiDocumentoAContratto").Enabled)
            Xunit.Assert.True(Trova(Of Button)(Contratto, "ButtonEliminaDocumentoDaContratto").Enabled)
        End Using
    End Sub

    ' A supplier that cannot be read shows why, instead of passing for loaded.
    <Xunit.Fact>
    Public Sub FornitoreIllegibileMostraLErrore()
        Using Fornitore As New ControlloFornitore350
            Xunit.Assert.Equal(1, Messaggi(Sub() Fornitore.CaricaDati(SERVER, "LanleRix", 5, Guid.NewGuid, Guid.NewGuid)).Count)
        End Using
    End Sub

    ' A period shorter than a minute reads as minutes, and a nudge that brings the end onto the start
    ' leaves the end one minute after it.
    <Xunit.Fact>
    Public Sub PeriodoLavorazioneFineSempreDopoL_Inizio()
        Using Periodo As New FormInserimentoPeriodoLavorazioneManuale
            Dim Inizio = Trova(Of CalendarioPersonalizzato)(Periodo, "CalendarioPersonalizzatoDataOraInizio")
            Dim Fine = Trova(Of CalendarioPersonalizzato)(Periodo, "CalendarioPersonalizzatoDataOraFine")
            Inizio.Valore = #3/10/2024 9:00:00 AM#
            Fine.Valore = #3/10/2024 9:00:30 AM#
            Xunit.Assert.Equal("0 minuti", Trova(Of Label)(Periodo, "LabelDurataDelPeriodo").Text)
            Fine.Valore = #3/10/2024 9:01:00 AM#
            Dim Testi = Messaggi(Sub() Premi(Periodo, "ButtonSottraiUnMinutoDaDataFinale"))
            Xunit.Assert.Equal(1, Testi.Count)
            Xunit.Assert.Equal(#3/10/2024 9:01:00 AM#, Fine.Valore)
        End Using
    End Sub

    ' OK on "a specific element" with no service chosen asks for one instead of failing.
    <Xunit.Fact>
    Public Sub ServizioEreditatoSenzaElementoSceltoChiedeDiSceglierlo()
        Using Lista As New FormListaAggiungiServizioEnterpriseEreditato
            Trova(Of RadioButton)(Lista, "RadioButtonSelezionaElementoSpecifico").Checked = True
            Dim Testi = Messaggi(Sub() Premi(Lista, "ButtonOK"))
            Xunit.Assert.Equal({"Selezionare un elemento"}, Testi)
        End Using
    End Sub

    ' Two relations whose tickets differ only in type are both drawn.
    <Xunit.Fact>
    Public Sub DiagrammaDistingueITicketDiTipoDiverso()
        Using Diagramma As New FormDiagrammaDiFlussoChiamateDipendenti
            Dim Tipo = GetType(FormDiagrammaDiFlussoChiamateDipendenti)
            Dim Org = Guid.NewGuid, Guasto = Guid.NewGuid, Richiesta = Guid.NewGuid
            Dim Relazione = Function(TipoPrincipale As Guid) New OggettoRelazioneFraChiamate(Org, New LanleRix.StoredProcedures.OggettoChiamata350(Org, TipoPrincipale, 2024, 7), New LanleRix.StoredProcedures.OggettoChiamata350(Org, Guasto, 2024, 8))
            Dim Processate = DirectCast(Tipo.GetField("ListaRelazioniGiàProcessate", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Diagramma), List(Of OggettoRelazioneFraChiamate))
            Processate.Add(Relazione(Guasto))
            Dim GiàProcessata = Tipo.GetMethod("RelazioneGiàProcessata", BindingFlags.NonPublic Or BindingFlags.Instance)
            Xunit.Assert.True(CBool(GiàProcessata.Invoke(Diagramma, {Relazione(Guasto)})))
            Xunit.Assert.False(CBool(GiàProcessata.Invoke(Diagramma, {Relazione(Richiesta)})))
        End Using
    End Sub

End Class
