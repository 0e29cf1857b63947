Imports System.Reflection
Imports System.Windows.Forms
Imports DormeNix.Metadata
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports Xunit

''' <summary>
''' The connector metadata read back from the registry (001 Metadata) and the
''' image controls' editing and selecting (003), on plain input.
''' </summary>
Public Class MetadataControlliTest
    Implements IDisposable

    Private ReadOnly Upgrade As Guid = Guid.NewGuid()
    Private ReadOnly Product As Guid = Guid.NewGuid()
    Private ReadOnly Finestra As New Form With {.ShowInTaskbar = False}

    Private ReadOnly Property ChiaveConnettore As String
        Get
            Return "GarbeVo\Connettori\DormeNix\{" & Upgrade.ToString() & "}"
        End Get
    End Property

    ' The connector's key with its ProductCode and the Uninstall entry, as its installer leaves them.
    Private Sub Installa()
        SoftwareMetadata().CreateSubKey(ChiaveConnettore).SetValue("ProductCode", Product.ToString())
        SoftwareMetadata().CreateSubKey("Microsoft\Windows\CurrentVersion\Uninstall\{" & Product.ToString() & "}")
    End Sub

    Private Function Mostra(Of T As Control)(Controllo As T) As T
        Finestra.Controls.Add(Controllo)
        Finestra.Show()
        Application.DoEvents()
        Return Controllo
    End Function

    Private Shared Function Interno(Of T)(Controllo As Control, Nome As String) As T
        Return CType(Controllo.GetType().GetProperty(Nome, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Controllo), T)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Finestra.Dispose()
        SoftwareMetadata().DeleteSubKeyTree(ChiaveConnettore, False)
        SoftwareMetadata().DeleteSubKeyTree("Microsoft\Windows\CurrentVersion\Uninstall\{" & Product.ToString() & "}", False)
    End Sub

    ' The counts are stored as DWORDs by the connector's constructor and read back as they are.
    <Theory>
    <InlineData("NumberOfFolders")>
    <InlineData("NumberOfFoldersInSite")>
    <InlineData("NumberOfIPv4NetworksInSite")>
    <InlineData("NumberOfIPv6NetworksInSite")>
    Public Sub Metadata_IConteggiSalvatiSiRileggonoComeSono(Nome As String)
        Installa()
        SoftwareMetadata().OpenSubKey(ChiaveConnettore, True).SetValue(Nome, 3, Microsoft.Win32.RegistryValueKind.DWord)
        Dim M As New Metadata(Upgrade)
        Dim Letti As New Dictionary(Of String, Integer) From {
            {"NumberOfFolders", M.NUMBER_OF_FOLDERS}, {"NumberOfFoldersInSite", M.NUMBER_OF_FOLDERS_IN_SITE},
            {"NumberOfIPv4NetworksInSite", M.NUMBER_OF_IPv4_NETWORKS_IN_SITE}, {"NumberOfIPv6NetworksInSite", M.NUMBER_OF_IPv6_NETWORKS_IN_SITE}}
        Assert.Equal(3, Letti(Nome))
    End Sub

    ' A task's title and description never set (or no connector installed) read as empty, not "False".
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub Metadata_TitoloEDescrizioneDelTicketMaiImpostatiSonoVuoti(Installato As Boolean)
        If Installato Then Installa()
        Dim M As New Metadata(Upgrade)
        M.ConnectorTasks = {New OpenConnectorTask(0, "SYNC", "Sincronizzazione", True, False, True, True, True, False, False)}
        Assert.Equal("", M.TicketProblemTitle(0))
        Assert.Equal("", M.TicketProblemDescription(0))
    End Sub

    ' With no list of available cultures stored, setting the default culture writes nothing and does not throw.
    <Fact>
    Public Sub Metadata_CulturaPredefinitaSenzaCultureDisponibiliNonSiScrive()
        Installa()
        Dim M As New Metadata(Upgrade)
        M.DefaultCulture = New Globalization.CultureInfo("it-IT")
        Assert.Null(SoftwareMetadata().OpenSubKey(ChiaveConnettore).GetValue("GlobalizationDefaultCulture"))
    End Sub

    ' Selecting by key or by entry while a typed filter shows part of the list picks that entry.
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub DropDownAutocompleteIfContains_SelezioneSullaListaFiltrata(PerChiave As Boolean)
        Dim D = Mostra(New DropDownAutocompleteIfContains())
        Dim Lista As New List(Of DropDownAutocompleteOggettoLista) From {
            New DropDownAutocompleteOggettoLista("Milano Centro", "milano centro", "1", Nothing),
            New DropDownAutocompleteOggettoLista("Roma Nord", "roma nord", "2", Nothing),
            New DropDownAutocompleteOggettoLista("Centrale Torino", "centrale torino", "3", Nothing)}
        D.DataSource = Lista
        D.PopolaComboBox("centr")
        If PerChiave Then
            D.SelezionaElementoSeEsistente("3")
        Else
            D.SelezionaElementoSeEsistente(Lista(2))
        End If
        Assert.Equal("Centrale Torino", CType(D.SelectedItem, DropDownAutocompleteOggettoLista).StringaVisibile)
    End Sub

    ' Backspace at the start of the editable part (the "-" goes, caret at 2) and typing inside the
    ' fixed part (caret at 1) leave the fixed part and the typed "42" as they were.
    <Theory>
    <InlineData(2, 1, "")>
    <InlineData(1, 0, "X")>
    Public Sub TextBoxHalfReadOnly_ModificaNellaParteFissaNonToccaLaParteScrivibile(Inizio As Integer, Lunghezza As Integer, Digitato As String)
        Dim T = Mostra(New TextBoxHalfReadOnly())
        T.SetAllText("ID-", "42")
        Dim Casella = Interno(Of TextBox)(T, "ControlloTextBox")
        Casella.Select(Inizio, Lunghezza)
        Casella.SelectedText = Digitato
        Assert.Equal("ID-42", T.GetAllText)
        Assert.Equal("42", T.Text)
    End Sub

    ' A date given after the user had cleared the picker's check box counts as a valid date.
    <Fact>
    Public Sub CalendarioPersonalizzato_DataDataDopoLaSpuntaTolta()
        Dim Cal = Mostra(New CalendarioPersonalizzato())
        Cal.SetValue(DateTimePickerFormat.Custom, "dd/MM/yyyy", "", #3/14/2021#)
        Interno(Of DateTimePicker)(Cal, "OggettoCalendario").Checked = False
        Dim Valida As Boolean? = Nothing
        AddHandler Cal.DataValida, Sub(V) Valida = V
        Cal.Valore = #5/20/2022#
        Assert.True(Valida)
        Assert.True(Interno(Of DateTimePicker)(Cal, "OggettoCalendario").Checked)
        Assert.Equal(#5/20/2022#, Cal.Valore)
    End Sub

End Class
