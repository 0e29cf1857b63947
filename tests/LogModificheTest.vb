Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures

''' <summary>
''' 007 Forms: the change-log window's lines (labels, markup, encoding, lookups) and a change
''' whose values cannot be read, with the database (here a server that fails at once) out of reach.
''' </summary>
Public Class LogModificheTest

    Private Const SERVER As String = "np:nessuno"

    ' Sets what InizializzaControllo would set, without asking the database for its version.
    Private Shared Function Prepara(Finestra As FormLogModifiche, Versione As Version) As FormLogModifiche
        Dim Campo = Sub(Nome As String, Valore As Object) GetType(FormLogModifiche).GetField(Nome, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Finestra, Valore)
        Campo("NomeServer_internal", SERVER)
        Campo("NomeDatabase_internal", "LanleRix")
        Campo("LogiXSP_internal", New SP(5))
        Campo("VersioneDatabase_internal", Versione)
        Return Finestra
    End Function

    Private Shared Function Nullo(Finestra As FormLogModifiche) As String
        Return CStr(GetType(FormLogModifiche).GetField("StringaNulla_internal", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Finestra))
    End Function

    Private Shared Function Conta(Testo As String, Parte As String) As Integer
        Return (Testo.Length - Testo.Replace(Parte, "").Length) \ Parte.Length
    End Function

    ' A changed re-opening date is labelled as such, not with the evaluation date's caption.
    <Xunit.Fact>
    Public Sub DataRiaperturaHaLaSuaEtichetta()
        Using Finestra As New FormLogModifiche
            Dim Riga = Finestra.NomeCampoChiamataModificato350(CodiceCampoModificatoInChiamata350.CampoDataRiapertura, "", "", "", "", New Date(2024, 1, 1), New Date(2024, 2, 1))
            Xunit.Assert.StartsWith("Data riapertura", Riga)
            Xunit.Assert.DoesNotContain("valutazione", Riga)
        End Using
    End Sub

    ' Every kind of change line closes each font tag it opens, so the next lines keep their colours.
    <Xunit.Fact>
    Public Sub OgniRigaChiudeIFontCheApre()
        Using Finestra As New FormLogModifiche
            Dim Righe = {
                Finestra.NomeCampoHardwareModificato250(CodiceCampoModificatoInHardware250.CampoDescrizioneHardware, Date.MinValue, Date.MinValue, "PC vecchio", "PC nuovo"),
                Finestra.NomeCampoHardwareModificato350(CodiceCampoModificatoInHardware350.DESCRIZIONE_OGGETTO, "PC vecchio", "PC nuovo", Date.MinValue, Date.MinValue),
                Finestra.NomeCampoChiamataModificato250(CodiceCampoModificatoInChiamata250.CampoNoteGuasto, "", "", "vecchia", "nuova", "", ""),
                Finestra.NomeCampoChiamataModificato350(CodiceCampoModificatoInChiamata350.CampoValutazione, "", "", "vecchia", "nuova", Date.MinValue, Date.MinValue),
                Finestra.NomeCampoPostazioneModificato350(CodiceCampoModificatoInPostazione350.Note, Nothing, Nothing, "vecchia", "nuova"),
                Finestra.NomeCampoPostazioneModificato351(CodiceCampoModificatoInPostazione351.Note, Nothing, Nothing, "vecchia", "nuova", Date.MinValue, Date.MinValue)}
            For Each Riga In Righe
                Xunit.Assert.Equal(Conta(Riga, "<font"), Conta(Riga, "</font>"))
            Next
        End Using
    End Sub

    ' Notes with markup are shown as text; an emptied value still shows the "no value" placeholder.
    <Xunit.Fact>
    Public Sub NoteConMarkupSonoTestoEIlValoreVuotoRestaSegnaposto()
        Using Finestra As New FormLogModifiche
            Dim Vuoto = Nullo(Finestra)
            Dim Righe = {
                Finestra.NomeCampoPostazioneModificato351(CodiceCampoModificatoInPostazione351.Note, Nothing, Nothing, "<b>a & b</b>", Vuoto, Date.MinValue, Date.MinValue),
                Finestra.NomeCampoHardwareModificato350(CodiceCampoModificatoInHardware350.NOTE, "<b>a & b</b>", Vuoto, Date.MinValue, Date.MinValue),
                Finestra.NomeCampoPostazioneModificato350(CodiceCampoModificatoInPostazione350.Note, Nothing, Nothing, "<b>a & b</b>", Vuoto),
                Finestra.NomeCampoChiamataModificato350(CodiceCampoModificatoInChiamata350.CampoCodiceChiamataEsterna, Nothing, Nothing, "<b>a & b</b>", Vuoto, Date.MinValue, Date.MinValue),
                Finestra.NomeCampoChiamataModificato250(CodiceCampoModificatoInChiamata250.CampoNoteGuasto, Nothing, Nothing, "<b>a & b</b>", Vuoto, "", "")}
            For Each Riga In Righe
                Xunit.Assert.Contains("&lt;b&gt;a &amp; b&lt;/b&gt;", Riga)
                Xunit.Assert.DoesNotContain("<b>", Riga)
                Xunit.Assert.Contains(Vuoto, Riga)
            Next
        End Using
    End Sub

    ' The support supplier of a hardware object is named by the supplier lookup, not the contract one.
    <Xunit.Fact>
    Public Sub FornitoreSupportoHardwareUsaIlNomeDelFornitore()
        Using Finestra = Prepara(New FormLogModifiche, New Version(3, 0, 0))
            Dim Sistema = ModuloFunzioni.GUID_SISTEMA.ToString
            Dim Riga = Finestra.NomeCampoHardwareModificato350(CodiceCampoModificatoInHardware350.FORNITORE_SUPPORTO, Sistema, Sistema, Date.MinValue, Date.MinValue)
            Xunit.Assert.Equal(2, Conta(Riga, Finestra.RecuperaDescrizioneFornitore(ModuloFunzioni.GUID_NULLO, Sistema)))
        End Using
    End Sub

    ' A change whose values cannot be read says why, instead of looking like a change of nothing.
    <Xunit.Fact>
    Public Sub ModificaIlleggibileMostraL_Errore()
        Using Finestra = Prepara(New FormLogModifiche, New Version(3, 5, 1))
            Dim Postazione = Finestra.RecuperaStringaHTMLModificaPostazione351(Guid.NewGuid, Guid.NewGuid, 1, Date.Now, "utente")
            Dim Ticket = CStr(GetType(FormLogModifiche).GetMethod("RecuperaStringaHTMLModificaChiamata250", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Finestra, New Object() {Guid.NewGuid, CShort(2024), 1, 1, Date.Now, "utente"}))
            For Each Riga In {Postazione, Ticket}
                Xunit.Assert.Contains("color=""red""", Riga)
            Next
        End Using
    End Sub

    ' A window reused for a workstation's log after the work-info list no longer offers to add.
    <Xunit.Fact>
    Public Sub FinestraRiusataPerLaPostazioneSpegneAggiungi()
        ConChiaveRipristinata("Software\GarbeVo\DimensioneFinestre\FinestraLog", Sub()
            Using Finestra As New FormLogModifiche
                Modali(Sub() Finestra.ShowDialogConDatiElencoWorkinfo(SERVER, "LanleRix", 1, Guid.NewGuid, Guid.NewGuid, 2024, 1))
                Modali(Sub() Finestra.ShowDialogConDatiModifichePostazione(SERVER, "LanleRix", 1, Guid.NewGuid, Guid.NewGuid))
                Xunit.Assert.False(CType(Finestra.Controls("ToolStripMenu"), ToolStrip).Items("ToolStripButtonAggiungi").Enabled)
            End Using
        End Sub)
    End Sub

    ' Refreshing the ticket's status and assignment log reloads that log, not the work-info list.
    <Xunit.Fact>
    Public Sub AggiornaIlLogDiStatoRicaricaLoStesso()
        ConChiaveRipristinata("Software\GarbeVo\DimensioneFinestre\FinestraLog", Sub()
            Using Finestra As New FormLogModifiche
                Modali(Sub() Finestra.ShowDialogConDatiElencoLogStatoEAssegnazioni(SERVER, "LanleRix", 1, Guid.NewGuid, Guid.NewGuid, 2024, 1))
                Dim Titolo = Finestra.Text
                Modali(Sub() CType(Finestra.Controls("ToolStripMenu"), ToolStrip).Items("ToolStripButtonAggiorna").PerformClick())
                Xunit.Assert.Equal(Titolo, Finestra.Text)
            End Using
        End Sub)
    End Sub

End Class
