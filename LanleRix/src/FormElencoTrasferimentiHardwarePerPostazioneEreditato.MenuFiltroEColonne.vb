' Runs the context menu of a grid that lists hardware transfers per workstation. It can hide every
' row but those of the selected hardware object, and it restores the full list by reloading the
' table. It opens the object's properties dialog, picking the dialog class from the database
' version, and opens a new MDI child with that object's full transfer history. It saves column
' visibility chosen in a column manager dialog and then reloads. The filter, properties and
' history handlers all read the hardware SID late-bound from the Tag of the first selected row, so
' a row must be selected. On load, the title and menu texts are set from localized resources.
Partial Public Class FormElencoTrasferimentiHardwarePerPostazioneEreditato
    Inherits FormElencoTrasferimentiHardwarePerPostazioneEreditatoGenerico

#Region " Codice generato da Progettazione Windows Form "

#End Region

#Region " Variabili locali"

#End Region

#Region " Proprieta' "

#End Region

#Region " Menu contestuale "

    ''' <summary>
    ''' Rows are only hidden, never removed, so the grid keeps its data and the filter can be
    ''' undone. The selected row always matches its own SID and stays visible.
    ''' </summary>
    Private Sub MenuStripTrasferimentiHardwarePerPostazioneFiltra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiHardwarePerPostazioneFiltra.Click
        Dim IndiceRiga As Integer = 0

        ' SelectedRows(0) throws when no row is selected. Tag is an Object, so .SIDHardware is
        ' resolved at run time.
        Dim SIDOggettoHardware As Guid = CType(GrigliaDatiVB.SelectedRows(0).Tag.SIDHardware, Guid)

        For IndiceRiga = 0 To GrigliaDatiVB.Rows.Count - 1
            If CType(GrigliaDatiVB.Rows(IndiceRiga).Tag.SIDHardware, Guid) <> SIDOggettoHardware Then
                GrigliaDatiVB.Rows(IndiceRiga).Visible = False
            End If
        Next

        ' Swapping the two items means only the action that fits the current state is offered.
        MenuStripTrasferimentiHardwarePerPostazioneFiltra.Visible = False
        MenuStripTrasferimentiHardwarePerPostazioneRimuoviFiltro.Visible = True

        ' A title T becomes "T [x]", where x is the Filtrato resource text. GlobalizzaControlli
        ' resets Me.Text and drops this suffix.
        Me.Text += " [" & My.Resources.Filtrato & "]"
    End Sub

    ''' <summary>
    ''' No hidden rows are made visible here; the full list comes back only through the asynchronous
    ''' reload.
    ''' </summary>
    Private Sub MenuStripTrasferimentiHardwarePerPostazioneRimuoviFiltro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiHardwarePerPostazioneRimuoviFiltro.Click
        MenuStripTrasferimentiHardwarePerPostazioneFiltra.Visible = True
        MenuStripTrasferimentiHardwarePerPostazioneRimuoviFiltro.Visible = False

        CaricaTabellaTrasferimentiHardwarePerPostazioneAsincrona()
    End Sub

    ''' <summary>
    ''' Opens the property dialog for the selected hardware object. The dialog class depends on the
    ''' database schema version.
    ''' </summary>
    Private Sub MenuStripTrasferimentiHardwarePerPostazioneProprietàOggetto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiHardwarePerPostazioneProprietàOggetto.Click
        Dim SIDOggettoHardware As Guid = CType(GrigliaDatiVB.SelectedRows(0).Tag.SIDHardware, Guid)

        ' The wait cursor is set on the MDI main window rather than on this form, and is reset
        ' once the chosen call returns.
        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor

        Dim Versione As Version = VersioneDataBase_internal

        ' Versions below 3.0.0 use 250, 3.0.0 to 3.0.1 use 300, and 3.0.2 to 3.0.3 use 302.
        ' Anything else, such as 3.1.0, falls to 350.
        If Versione < New Version(3, 0, 0) Then
            Dim FormElencoOggettiHardwareValor As New FormModificaHardware250()
            FormElencoOggettiHardwareValor.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOggettoHardware, GrigliaDatiVB)
        ElseIf (Versione >= New Version(3, 0, 0)) AndAlso (Versione <= New Version(3, 0, 1)) Then
            Dim FormElencoOggettiHardwareValor As New FormModificaHardware300()
            FormElencoOggettiHardwareValor.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOggettoHardware, GrigliaDatiVB)
        ElseIf (Versione >= New Version(3, 0, 2)) AndAlso (Versione <= New Version(3, 0, 3)) Then
            Dim FormElencoOggettiHardwareValor As New FormModificaHardware302()
            FormElencoOggettiHardwareValor.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOggettoHardware, GrigliaDatiVB)
        Else
            ' The 350 dialog takes the organization SID instead of the version and the grid.
            Dim FormElencoOggettiHardwareValor As New FormModificaHardware350()
            FormElencoOggettiHardwareValor.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDOggettoHardware)
        End If

        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds a count query and a select query that share one WHERE clause, then shows them in a
    ''' new transfer list window.
    ''' </summary>
    Private Sub MenuStripTrasferimentiHardwarePerPostazioneTrasferimentiOggetto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiHardwarePerPostazioneTrasferimentiOggetto.Click
        ' Lets pending window messages be processed before the work starts.
        Application.DoEvents()

        Dim SIDOrganizzazioneOggettoHardware As Guid
        Dim SIDOggettoHardware As Guid
        Dim QuerySelect As String
        Dim QueryConteggio As String
        Dim QueryWhere As String
        Dim QueryOrdinamento As String
        Dim TitoloFormElencoTrasferimenti As String = ""
        Dim FormElencoTrasferimentiHardwareValor As FormElencoTrasferimentiHardwareEreditato

        SIDOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag.SIDHardware, Guid)
        SIDOrganizzazioneOggettoHardware = CType(GrigliaDatiVB.SelectedRows(0).Tag.SIDOrganizzazione, Guid)

        QuerySelect = "Select SIDOrganizzazione, SIDHardware, DataModifica,"
        QuerySelect += " SIDPostazioneDa, SIDPostazioneA, CausaleTrasferimento,"
        ' suser_sname is the SQL Server function that turns the stored operator SID into a login
        ' name.
        QuerySelect += " suser_sname(SIDOperatoreModifica) as LoginOperatoreModifica"
        QuerySelect += " from StoricoTrasferimenti"

        QueryConteggio = "Select count(*) as NumeroRecord"
        QueryConteggio += " from StoricoTrasferimenti"

        ' Each Guid.ToString() gives the hyphenated 36-character form, which is quoted as a string
        ' literal. Both the organization and the hardware SID must match.
        QueryWhere = " where SIDOrganizzazione = '" & SIDOrganizzazioneOggettoHardware.ToString() & "'"
        QueryWhere = QueryWhere & "  and SIDHardware = '" & SIDOggettoHardware.ToString() & "'"

        ' The count query gets the filter but no ORDER BY, so it counts exactly the rows the
        ' select will return.
        QueryConteggio += QueryWhere

        QueryOrdinamento = " order by DataModifica"

        ' The WHERE clause must come before ORDER BY for the SQL to be valid.
        QuerySelect = QuerySelect & QueryWhere & QueryOrdinamento

        ' Must run before the next line, which reads StringaHardwareCorrente as filled in by this
        ' call.
        Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazioneOggettoHardware, SIDOggettoHardware)

        TitoloFormElencoTrasferimenti = My.Resources.Elenco_trasferimenti_per_oggetto & " " & Icone_internal.StringaHardwareCorrente

        FormElencoTrasferimentiHardwareValor = New FormElencoTrasferimentiHardwareEreditato()
        ' An MDI child's Parent is the MdiClient control, whose Parent is the MDI form.
        ' Parent.Parent therefore reaches the MDI container that this window is hosted in.
        FormElencoTrasferimentiHardwareValor.MdiParent = Me.Parent.Parent
        ' The asynchronous load and the focus happen only when ShowNoDialogConDati returns True.
        If FormElencoTrasferimentiHardwareValor.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, QueryConteggio, QuerySelect, ProgressBarCaricamentoDati_internal, PuntatoreAsset_internal, TitoloFormElencoTrasferimenti) Then
            FormElencoTrasferimentiHardwareValor.CaricaTabellaTrasferimentiHardwareAsincrona()
            FormElencoTrasferimentiHardwareValor.Focus()
        End If
    End Sub

    ''' <summary>
    ''' If the column manager dialog is confirmed, each grid column's Visible flag is copied to the
    ''' table column with the same Name. The settings are then written and the table is reloaded so
    ''' the grid is rebuilt from them.
    ''' </summary>
    Private Sub MenuStripTrasferimentiHardwarePerPostazioneColonneGestisci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiHardwarePerPostazioneColonneGestisci.Click
        Dim FormGestisciColonneValor As New FormElencoGestioneColonne()

        If FormGestisciColonneValor.ShowDialogConDati(ConfigurazioneLanleRix_internal, TipoQuerySQL_internal, GrigliaDatiVB) Then
            For IndiceColonna As Integer = 0 To GrigliaDatiVB.Columns.Count - 1
                ' Every grid column name must exist in the internal table's columns, because each
                ' one is looked up by name here.
                TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerNome(GrigliaDatiVB.Columns.Item(IndiceColonna).Name).SwMostraColonna = GrigliaDatiVB.Columns.Item(IndiceColonna).Visible
            Next

            ' Called once, after every flag has been updated, so the saved setting reflects all
            ' columns together.
            TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ScriviChiaveMostraColonne("")

            CaricaTabellaTrasferimentiHardwarePerPostazioneAsincrona()
        End If
    End Sub

    ''' <summary>
    ''' Repeats the Gestisci steps exactly: dialog, flag copy, write, reload.
    ''' </summary>
    Private Sub MenuStripTrasferimentiHardwarePerPostazioneColonneNascondi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim FormGestisciColonneValor As New FormElencoGestioneColonne()

        If FormGestisciColonneValor.ShowDialogConDati(ConfigurazioneLanleRix_internal, TipoQuerySQL_internal, GrigliaDatiVB) Then
            For IndiceColonna As Integer = 0 To GrigliaDatiVB.Columns.Count - 1
                TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ColonnaPerNome(GrigliaDatiVB.Columns.Item(IndiceColonna).Name).SwMostraColonna = GrigliaDatiVB.Columns.Item(IndiceColonna).Visible
            Next

            TabellaTrasferimentiHardwarePerPostazioneInterno_internal.ScriviChiaveMostraColonne("")

            CaricaTabellaTrasferimentiHardwarePerPostazioneAsincrona()
        End If
    End Sub

#End Region

#Region " Lancio Form "

    ''' <summary>
    ''' The localized texts are applied when the form loads.
    ''' </summary>
    Private Sub FormElencoTrasferimentiPostazioneEreditato_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub

    ''' <summary>
    ''' Public so the texts can be reapplied at any time. Because it resets the title, any filter
    ''' marker is lost.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Elenco_trasferimenti_per_postazione
        MenuStripTrasferimentiHardwarePerPostazioneProprietàOggetto.Text = My.Resources.Proprietà_oggetto
        MenuStripTrasferimentiHardwarePerPostazioneTrasferimentiOggetto.Text = My.Resources.Lista_trasferimenti
        MenuStripTrasferimentiHardwarePerPostazioneFiltra.Text = My.Resources.Filtra_per_oggetto
        MenuStripTrasferimentiHardwarePerPostazioneRimuoviFiltro.Text = My.Resources.Rimuovi_filtro
        MenuStripTrasferimentiHardwarePerPostazioneTrova.Text = My.Resources.Trova
        MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneProvenienza.Text = My.Resources.Postazione_provenienza
        MenuStripTrasferimentiHardwarePerPostazioneTrovaPostazioneDestinazione.Text = My.Resources.Postazione_destinazione
        MenuStripTrasferimentiHardwarePerPostazioneTrovaOggettoHardware.Text = My.Resources.Oggetto_hardware
        MenuStripTrasferimentiHardwarePerPostazioneAggiorna.Text = My.Resources.Aggiorna
        MenuStripTrasferimentiHardwarePerPostazioneColonne.Text = My.Resources.Colonne
        MenuStripTrasferimentiHardwarePerPostazioneColonneGestisci.Text = My.Resources.Gestisci
        MenuStripTrasferimentiHardwarePerPostazioneLayout.Text = My.Resources.Layout
        ' The trailing ellipsis marks this as the item that leads to further input.
        MenuStripTrasferimentiHardwarePerPostazioneLayoutSalva.Text = My.Resources.Salva_come & " ..."
        MenuStripTrasferimentiHardwarePerPostazioneLayoutApplica.Text = My.Resources.Applica_layout
        MenuStripTrasferimentiHardwarePerPostazioneLayoutElimina.Text = My.Resources.Elimina_layout
    End Sub

#End Region

End Class
