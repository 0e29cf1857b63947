Imports System.Reflection
Imports LanleRix.Forms

''' <summary>
''' 007 Forms: the plan type and plan draft panels and the database permissions grid, with a
''' database (here a server that fails at once) out of reach.
''' </summary>
Public Class PianiOperativiTest

    Private Const SERVER As String = "np:nessuno"

    ' Saving a plan type opened for an action the panel does not support reports a failure.
    <Xunit.Fact>
    Public Sub TipoPianoOperativoAzioneNonSupportataNonRisultaSalvato()
        Using Tipo As New ProprietàTipoPianoOperativo
            Dim Errore As Boolean, Testo As String = ""
            Tipo.CaricaDati(TipoAzioneControllo.VISUALIZZA, SERVER, "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, "G", Errore, Testo)
            Dim Salvato As Boolean = True
            Dim Testi = Messaggi(Sub() Salvato = Tipo.ScriviDati())
            Xunit.Assert.Equal(1, Testi.Count)
            Xunit.Assert.False(Salvato)
        End Using
    End Sub

    ' When the draft name check cannot reach the database, the draft counts as existing, so saving
    ' by name asks before overwriting.
    <Xunit.Fact>
    Public Sub BozzaControlloNomeFallitoChiedeConferma()
        Using Bozza As New ProprietàBozzaOVersionePianoOperativo
            Dim Errore As Boolean, Testo As String = ""
            Messaggi(Sub() Bozza.CaricaDati(TipoAzioneControllo.CREA_LIVELLO_1, SERVER, "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, New Version(0, 0, 0), "Bozza", "G", Errore, Testo))
            Dim Esistente As Boolean = False
            Messaggi(Sub() Esistente = Bozza.BozzaGiàEsistente())
            Xunit.Assert.True(Esistente)
        End Using
    End Sub

    ' A second start step is refused with a warning, also when the list holds another step as well.
    <Xunit.Fact>
    Public Sub ListaOperazioniRifiutaUnSecondoPuntoDiAvvio()
        Using Padre As New System.Windows.Forms.Panel, Lista As New ListaOperazioniControlloScorrevole
            Padre.Controls.Add(Lista)
            Lista.CaricaDati(SERVER, "LanleRix", 5, Guid.NewGuid)
            Lista.AggiungiOggettoControlloIniziale(0, 0)
            Lista.Controls.Add(New ListaOperazioniControlloContenuto_virtual(1, TipoOperazionePianoOperativo.OPERAZIONE_TICKET_IT, SERVER, "LanleRix", 5, Guid.NewGuid))
            Xunit.Assert.Equal(1, Messaggi(Sub() Lista.AggiungiOggettoControlloIniziale(0, 0)).Count)
            Xunit.Assert.Equal(2, Lista.Controls.Count)
        End Using
    End Sub

    ' A step added from another step's add-new handler tells the host when its values change.
    <Xunit.Fact>
    Public Sub ListaOperazioniPassoAggiuntoSegnalaLeModifiche()
        Using Padre As New System.Windows.Forms.Panel, Lista As New ListaOperazioniControlloScorrevole
            Padre.Controls.Add(Lista)
            Lista.CaricaDati(SERVER, "LanleRix", 5, Guid.NewGuid)
            Dim Metodo = GetType(ListaOperazioniControlloScorrevole).GetMethod("HANDLER_AggiungiOperazioneNuova")
            Dim Argomenti = Metodo.GetParameters().Select(Function(P) If(P.ParameterType Is GetType(String), CObj(""), If(P.ParameterType.IsValueType, Activator.CreateInstance(P.ParameterType), Nothing))).ToArray()
            Argomenti(6) = TipoOperazionePianoOperativo.OPERAZIONE_TICKET_IT
            Messaggi(Sub() Metodo.Invoke(Lista, Argomenti))
            Dim Modifiche As Integer = 0
            AddHandler Lista.ListaControlliControlloScorrevole_ValoriModificati, Sub() Modifiche += 1
            GetType(ListaOperazioniControlloContenuto_virtual).GetMethod("LanciaEventoClasseBase_ValoriModificati", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Lista.Controls(Lista.Controls.Count - 1), Nothing)
            Xunit.Assert.Equal(1, Modifiche)
        End Using
    End Sub

    ' A load stopped once (the window closed mid-load) does not stop every later load at once.
    <Xunit.Fact>
    Public Sub PermessiInterruzioneNonBloccaIlCaricamentoSuccessivo()
        Using Permessi As New PermessiOggettoDatabase
            Permessi.CaricaDati(SERVER, "LanleRix", 5, "utente", TipoOggettoDatabase.UtenteNT)
            Dim Interruzione = GetType(PermessiOggettoDatabase).GetField("SwRichiestaInterruzioneCaricamento", BindingFlags.NonPublic Or BindingFlags.Instance)
            For Each Carica As Action In {New Action(AddressOf Permessi.CaricaTabellaDiritti2005), New Action(AddressOf Permessi.CaricaTabellaDiritti2008)}
                Permessi.InterrompiCaricamentoDati()
                Messaggi(Carica)
                Xunit.Assert.False(CBool(Interruzione.GetValue(Permessi)))
            Next
        End Using
    End Sub

End Class
