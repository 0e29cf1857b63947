Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms

''' <summary>
''' 007 Forms: the workstation edit panels, their property dialogs and the workstation search,
''' with a database (here a server that fails at once) out of reach.
''' </summary>
Public Class PostazioniTest

    Private Const SERVER As String = "np:nessuno"

    ' An existing workstation loaded after a new one on the same panel shows the assisted, assistants and
    ' documents pages again.
    <Xunit.Fact>
    Public Sub PostazioneEsistenteDopoUnaNuovaRiMostraLeSchede()
        Using Pannello As New ModificaPostazione302
            Dim Schede = Trova(Of TabControl)(Pannello, "TabControlPostazione")
            Dim Tutte = Schede.TabPages.Count
            Dim Carica = Sub(Postazione As Guid) Pannello.CaricaDati(SERVER, "LanleRix", 5S, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Postazione)
            Modali(Sub() Carica(Guid.Empty))
            Xunit.Assert.Equal(Tutte - 3, Schede.TabPages.Count)
            Carica(Guid.NewGuid)
            Xunit.Assert.Equal(Tutte, Schede.TabPages.Count)
        End Using
    End Sub

    ' With the assistants and assisted lists failed to load, remove on their error row asks nothing and
    ' does not fail (3.0.1 and 3.0.2 panels).
    <Xunit.Theory>
    <Xunit.InlineData(GetType(ModificaPostazione301))>
    <Xunit.InlineData(GetType(ModificaPostazione302))>
    Public Sub RimuovereLaRigaDiErroreNonChiedeNulla(Tipo As Type)
        Using Ospite As New Form, Pannello = DirectCast(Activator.CreateInstance(Tipo), UserControl)
            Ospite.Controls.Add(Pannello)
            Modali(Sub()
                       CallByName(Pannello, "CaricaDati", CallType.Method, SERVER, "LanleRix", 5S, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid)
                       Ospite.Show()
                       CallByName(Pannello, "CaricaAssistenti", CallType.Method)
                       CallByName(Pannello, "CaricaAssistiti", CallType.Method)
                   End Sub)
            ' The error row is made current, as clicking on it does.
            For Each Nome In {"Assistent", "Assistit"}
                Dim Griglia = Trova(Of DataGridView)(Pannello, "GrigliaElenco" & Nome & "i")
                Griglia.CurrentCell = Griglia.Rows(0).Cells(0)
                Xunit.Assert.Empty(Modali(Sub() Premi(Pannello, "ButtonRimuovi" & Nome & If(Nome = "Assistent", "e", "o")), DialogResult.Yes))
            Next
        End Using
    End Sub

    ' An edit made in the 3.5.1 workstation dialog makes closing it ask before the edit is lost.
    <Xunit.Fact>
    Public Sub SchedaPostazione351ChiedePrimaDiPerdereLeModifiche()
        Using Scheda As New FormSchedaPostazione351
            Dim Controllo = Trova(Of ControlloPostazione351)(Scheda, "ControlloProprietàPostazione351")
            Dim Evento = DirectCast(GetType(ControlloPostazione351).GetField("ValoriModificatiEvent", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Controllo), [Delegate])
            Evento?.DynamicInvoke()
            Dim Chiusura As New FormClosingEventArgs(CloseReason.UserClosing, False)
            Dim Gestore = GetType(FormSchedaPostazione351).GetMethod("FormSchedaPostazione350_FormClosing", BindingFlags.NonPublic Or BindingFlags.Instance)
            Xunit.Assert.Single(Messaggi(Sub() Gestore.Invoke(Scheda, {Scheda, Chiusura})))
            Xunit.Assert.True(Chiusura.Cancel)
        End Using
    End Sub

    ' A search whose connection cannot be opened says so, on both the 3.0.1 and the 3.5.0 query.
    <Xunit.Fact>
    Public Sub RicercaSenzaConnessioneLoDice()
        Using Ricerca As New FormRicercaPostazione
            For Each Campo In {"NomeServer", "NomeDataBase", "ConnectionTimeOut"}
                GetType(FormRicercaPostazione).GetField(Campo, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Ricerca, If(Campo = "NomeServer", SERVER, If(Campo = "NomeDataBase", "LanleRix", CObj(5))))
            Next
            Xunit.Assert.Equal(2, Messaggi(Sub()
                                               Ricerca.CaricaTabellaPostazioni301()
                                               Ricerca.CaricaTabellaPostazioni350()
                                           End Sub).Count)
        End Using
    End Sub

End Class
