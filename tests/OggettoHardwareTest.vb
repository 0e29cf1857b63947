Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.ImageControls

''' <summary>
''' The hardware cards (2.5, 3.0, 3.5) and their 3.5 panels, on plain input. No SQL Server:
''' the lists are filled as a load fills them, then the user picks another entry and the server
''' fails at once.
''' </summary>
Public Class OggettoHardwareTest

    Private Const SERVER As String = "np:nessuno"
    Private Const T As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    Private Shared Function Membro(O As Object, Nome As String) As MemberInfo
        Dim Tipo = O.GetType()
        Do Until Tipo Is Nothing
            Dim M = Tipo.GetMember(Nome, T).FirstOrDefault()
            If M IsNot Nothing Then Return M
            Tipo = Tipo.BaseType
        Loop
        Throw New MissingMemberException(Nome)
    End Function

    Private Shared Sub Poni(O As Object, Nome As String, Valore As Object)
        Dim M = Membro(O, Nome)
        If TypeOf M Is FieldInfo Then DirectCast(M, FieldInfo).SetValue(O, Valore) Else DirectCast(M, PropertyInfo).SetValue(O, Valore)
    End Sub

    Private Shared Function Leggi(O As Object, Nome As String) As Object
        Dim M = Membro(O, Nome)
        Return If(TypeOf M Is FieldInfo, DirectCast(M, FieldInfo).GetValue(O), DirectCast(M, PropertyInfo).GetValue(O))
    End Function

    Private Shared Function Invoca(O As Object, Nome As String, ParamArray Argomenti() As Object) As Object
        Dim Tipo = O.GetType()
        Do Until Tipo.GetMethods(T).Any(Function(M) M.Name = Nome AndAlso M.GetParameters().Length = Argomenti.Length)
            Tipo = Tipo.BaseType
        Loop
        Return Tipo.GetMethods(T).First(Function(M) M.Name = Nome AndAlso M.GetParameters().Length = Argomenti.Length).Invoke(O, Argomenti)
    End Function

    ''' <summary>Fills Nome with one entry per SID (as a load does, the first selected) and sets the
    ''' card's field and its initial copy to the first.</summary>
    Private Shared Function Riempi(Card As Control, Nome As String, Campo As String, ParamArray SID() As Guid) As ImageComboBox
        Dim Lista = Trova(Of ImageComboBox)(Card, Nome)
        Poni(Card, "FinestraInCaricamento", True)
        For Each S In SID
            Lista.AddItem(New ImageControlItem With {.Text = S.ToString(), .Tag = S})
        Next
        Lista.SelectedIndex = 0
        Poni(Card, Campo, SID(0)) : Poni(Card, Campo & "Iniziale", SID(0))
        Poni(Card, "FinestraInCaricamento", False)
        Return Lista
    End Function

    Private Shared Iterator Function Schede(ParamArray Altre() As UserControl) As IEnumerable(Of UserControl)
        For Each Card As UserControl In {New ControlloOggettoHardware250, New ControlloOggettoHardware300}.Concat(Altre)
            Invoca(Card, "InizializzaControllo", SERVER, "LanleRix", 5S)
            Yield Card
        Next
    End Function

    ' 2.5, 3.0, 3.0.2: picking another cost centre, contract or producer with the server down: the stored SIDs go back
    ' to the loaded ones and the lists are locked, instead of keeping the picked one beside empty or
    ' stale lists (or failing on them).
    <Xunit.Fact>
    Public Sub SceltaSenzaServerRiportaIValoriCaricati()
        For Each Card In Schede(New ControlloOggettoHardware302)
            Dim A = Guid.NewGuid, B = Guid.NewGuid
            Dim Centri = Riempi(Card, "ImageComboCentriCosto", "SIDCentroCosto", A, B)
            Riempi(Card, "ImageComboCentriSubCosto", "SIDCentroSubCosto", Guid.NewGuid)
            Modali(Sub() Centri.SelectedIndex = 1)
            Xunit.Assert.Equal(A, Leggi(Card, "SIDCentroCosto"))
            Xunit.Assert.False(Centri.Enabled)
            Xunit.Assert.Equal("ACCESSO NEGATO", Trova(Of ImageComboBox)(Card, "ImageComboCentriSubCosto").SelectedItem.Text)

            Dim Contratti = Riempi(Card, "ImageComboContratti", "SIDContratto", A, B)
            Modali(Sub() Contratti.SelectedIndex = 1)
            Xunit.Assert.Equal(A, Leggi(Card, "SIDContratto"))
            Xunit.Assert.Equal(A, Contratti.SelectedItem.Tag)
            Xunit.Assert.False(Contratti.Enabled)
            Xunit.Assert.False(CBool(Leggi(Card, "FinestraInCaricamento")))
            Card.Dispose()
        Next
    End Sub

    <Xunit.Fact>
    Public Sub ProduttoreSenzaServerRiportaTipoProduttoreEModello()
        For Each Card In Schede(New ControlloOggettoHardware302)
            Dim P = Guid.NewGuid, Produttori As ImageComboBox = Nothing
            Modali(Sub()
                       Riempi(Card, "ImageComboTipiHardware", "SIDTipoHardware", Guid.NewGuid)
                       Produttori = Riempi(Card, "ImageComboProduttoriHardware", "SIDProduttoreHardware", P, Guid.NewGuid)
                       Riempi(Card, "ImageComboModelliHardware", "SIDModelloHardware", Guid.NewGuid) ' its accessories cannot be read
                       Produttori.SelectedIndex = 1
                   End Sub)
            Xunit.Assert.Equal(P, Leggi(Card, "SIDProduttoreHardware"))
            Xunit.Assert.Equal(Leggi(Card, "SIDModelloHardwareIniziale"), Leggi(Card, "SIDModelloHardware"))
            Xunit.Assert.False(Produttori.Enabled)
            Xunit.Assert.False(CBool(Leggi(Card, "FinestraInCaricamento")))
            Card.Dispose()
        Next
    End Sub

    ' Ticking the hardware assistance box is stored on the card.
    <Xunit.Fact>
    Public Sub AssistenzaHardwareSpuntataVieneRegistrata()
        For Each Card In Schede(New ControlloOggettoHardware302)
            Poni(Card, "FinestraInCaricamento", False)
            Trova(Of CheckBox)(Card, "CheckBoxAttivaAssistenzaHardware").Checked = True
            Xunit.Assert.True(CBool(Leggi(Card, "AttivaAssistenzaHardware")), Card.GetType().Name)
            Card.Dispose()
        Next
    End Sub

    ' A type with no description and no NetBIOS name gives the type alone, with no trailing space.
    <Xunit.Fact>
    Public Sub StringaEstesaSenzaDescrizioneNonFinisceConUnoSpazio()
        For Each Card In Schede()
            Poni(Card, "FinestraInCaricamento", True)
            Trova(Of ImageComboBox)(Card, "ImageComboTipiHardware").AddItem(New ImageControlItem With {.Text = "Notebook", .Tag = Guid.NewGuid})
            Trova(Of ImageComboBox)(Card, "ImageComboTipiHardware").SelectedIndex = 0
            Poni(Card, "DescrizioneHardware", "")
            Xunit.Assert.Equal("Notebook", Invoca(Card, "CalcolaStringaHardwareEstesa"))
            Card.Dispose()
        Next
    End Sub

    ' 3.5 model panel: producers and models that cannot be read (no connection) are emptied and the
    ' error shown, so the previous type's producer and model are not stored.
    <Xunit.Fact>
    Public Sub ModelloSenzaConnessioneSvuotaProduttoriEModelli()
        Using Pannello As New ControlloOggettoHardwareEreditatoTipoHardware350
            Invoca(Pannello, "InizializzaControllo", SERVER, "LanleRix", 5S)
            For Each Nome In {"ImageComboBoxProduttoriHardware", "ImageComboBoxModelliHardware"}
                Trova(Of ImageComboBox)(Pannello, Nome).AddItem(New ImageControlItem With {.Text = "vecchio", .Tag = Guid.NewGuid})
            Next
            Dim Viste = Modali(Sub()
                                   Pannello.CaricaComboBoxProduttoriHardware(Guid.NewGuid, Guid.Empty)
                                   Pannello.CaricaComboBoxModelliHardware(Guid.NewGuid, Guid.NewGuid, Guid.Empty)
                               End Sub)
            Xunit.Assert.Equal(2, Viste.Count)
            Xunit.Assert.Equal(0, Trova(Of ImageComboBox)(Pannello, "ImageComboBoxProduttoriHardware").Items.Count)
            Xunit.Assert.Equal(0, Trova(Of ImageComboBox)(Pannello, "ImageComboBoxModelliHardware").Items.Count)
        End Using
    End Sub

    ' 3.5 panels: the flag lists sit under their labels (the table has one column); the documents
    ' panel, disabled for a new item, is enabled again when the same panel loads a saved item, but
    ' not when the card disabled it.
    <Xunit.Fact>
    Public Sub PannelliFlagEDocumenti()
        Using Flag As New ControlloOggettoHardwareEreditatoFlag350
            Dim Tabella = Trova(Of TableLayoutPanel)(Flag, "TableLayoutPanel1")
            For Each Nome In {"ImageComboBoxFlag1Hardware", "TextBoxNoteFlag3Hardware"}
                Xunit.Assert.Equal(0, Tabella.GetColumn(Trova(Of Control)(Flag, Nome)))
            Next
        End Using
        Using Documenti As New ControlloOggettoHardwareEreditatoDocumenti350
            Documenti.CaricaDati(SERVER, "LanleRix", 5S, Guid.NewGuid, Guid.Empty)
            Xunit.Assert.False(Documenti.ControlloAbilitato)
            Documenti.CaricaDati(SERVER, "LanleRix", 5S, Guid.NewGuid, Guid.NewGuid)
            Xunit.Assert.True(Documenti.ControlloAbilitato)
            Documenti.ControlloAbilitato = False
            Documenti.CaricaDati(SERVER, "LanleRix", 5S, Guid.NewGuid, Guid.NewGuid)
            Xunit.Assert.False(Documenti.ControlloAbilitato)
        End Using
    End Sub

    ' 3.5 cards: the defaults for a new item do not report the item as edited.
    <Xunit.Fact>
    Public Sub NuovoOggettoNonRisultaModificato()
        For Each Card As UserControl In {New ControlloOggettoHardware350, New ControlloOggettoHardware351}
            Dim Sollevati = Eventi(Card)
            Invoca(Card, "ResettaDatiControllo")
            Dim Modifiche = Sollevati.Where(Function(N) N = "ValoriModificati").Count()
            Xunit.Assert.Equal(0, Modifiche)
            Card.Dispose()
        Next
    End Sub

End Class
