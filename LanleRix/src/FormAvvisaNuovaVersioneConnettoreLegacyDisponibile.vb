Imports System.Windows.Forms

''' <summary>
''' Modal notice for a newer connector version, with an optional jump to connector management.
''' </summary>
Public Class FormAvvisaNuovaVersioneConnettoreLegacyDisponibile
    Dim TipoConnettoreCorrente As TipoConnettore
    Dim NuovaVersioneDisponibile As Version
    Dim ValoreRitorno As Boolean
    Dim SwLanciataGestioneConnettori As Boolean = False

#Region "Funzioni usate per aprire il form"
    ''' <summary>
    ''' SwLanciataGestioneConnettori is an output. It and the return value are read only after the
    ''' dialog has closed.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal TipoConnettore As TipoConnettore,
                                      ByVal VersioneNuova As Version,
                                      ByRef SwLanciataGestioneConnettori As Boolean) As Boolean
        TipoConnettoreCorrente = TipoConnettore
        NuovaVersioneDisponibile = VersioneNuova

        ShowDialog()

        SwLanciataGestioneConnettori = Me.SwLanciataGestioneConnettori

        Return ValoreRitorno
    End Function
#End Region

    Private Sub FormAvvisaNuovaVersioneConnettoreDisponibile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Variabili
        Dim ModuliComuniLocale As New ModuliComuni.ModuliComuni(30)
        Dim TabIndex As Integer

        'Inizializzazioni
        TabIndex = 0

        'Globalizzazioni, traduzioni, localizzazioni
        GlobalizzaControlli()

        'Gestione permessi
        'Pulsante gestione connettori
        If Not ModuliComuniLocale.IsAdministrator() Then
            ' The button stays visible and keeps its tab stop, but non-administrators cannot use
            ' it.
            ButtonGestioneConnettori.Enabled = False
        End If


        'Imposto il tab-index
        CheckBoxNonMeLoRicordarePiù.TabIndex = TabIndex : TabIndex += 1
        ButtonGestioneConnettori.TabIndex = TabIndex : TabIndex += 1
        ButtonOK.TabIndex = TabIndex

        'Assegno i valori iniziali ai controlli 
        CheckBoxNonMeLoRicordarePiù.Checked = False
    End Sub

    Public Sub GlobalizzaControlli()
        'Form
        Dim StringaVersione As String = ""

        Me.Text = My.Resources.Nuova_versione_disponibile

        'Label
        Select Case TipoConnettoreCorrente
            Case TipoConnettore.LANLERIX_CONNECTOR
                LabelTitolo.Text = My.Resources.Una_nuova_versione_di & " " & My.Resources.LanleRix_Connector & " " & My.Resources.è_disponibile
            Case TipoConnettore.LANLERIX_CONNECTOR_PER_MICROSOFT_SCCM
                LabelTitolo.Text = My.Resources.Una_nuova_versione_di & " " & My.Resources.LanleRix_Connector_per_Microsoft_SCCM & " " & My.Resources.è_disponibile
            Case TipoConnettore.LANLERIX_WEB_CONNECTOR
                LabelTitolo.Text = My.Resources.Una_nuova_versione_di & " " & My.Resources.LanleRix_Web_Connector & " " & My.Resources.è_disponibile
            Case TipoConnettore.LANLERIX_PORTAL_CONNECTOR
                LabelTitolo.Text = My.Resources.Una_nuova_versione_di & " " & My.Resources.LanleRix_Portal_Connector & " " & My.Resources.è_disponibile
        End Select

        'NB i numeri di versione dei connettori non corrispondono alle versioni dell'assembly di LanleRix
        'e del database di LanleRix e vengono gestiti in modo diverso
        StringaVersione = NuovaVersioneDisponibile.ToString()

        LabelAvviso2.Text = My.Resources.La_nuova_versione_del_connettore_è
        LabelStringaVersione.Text = StringaVersione
        LabelAvviso3.Text = My.Resources.Da_questo_momento_LanleRix_Console_utilizzerà_questa_versione_per_installare_nuovi_connettori_o_per_aggiornare_connettori_esistenti

        'CheckBoxNonMeLoRicordarePiù
        CheckBoxNonMeLoRicordarePiù.Text = My.Resources.Non_ricordarmelo_ancora

        'ButtonGestioneConnettori
        ButtonGestioneConnettori.Text = My.Resources.Gestione_connettori

        'ButtonOK
        ButtonOK.Text = My.Resources.OK
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        'Memorizzo la scelta dell'utente in una variabile di supporto
        ValoreRitorno = CheckBoxNonMeLoRicordarePiù.Checked

        'Chiudo il form
        Me.Close()
    End Sub

    ''' <summary>
    ''' This path leaves ValoreRitorno False, so the checkbox is ignored. The management dialog
    ''' opens inside this handler, so ShowDialogConDati returns only after it is closed.
    ''' </summary>
    Private Sub ButtonGestioneConnettori_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGestioneConnettori.Click

        'Variabili
        Dim FormGestioneConnettoriLegacylocale As New FormGestioneConnettoriLegacy

        'Memorizzo in una variabile di supporto che ho mostrato la form Gestione connettori legacy
        SwLanciataGestioneConnettori = True

        'Chiudo il form
        Me.Close()

        'Apro la form Gestione connettori legacy
        FormGestioneConnettoriLegacylocale.ShowDialogConDati(ModuloInizio.VersioneLanleRixDatabaseDLLAllegatoPiùRecente_public)
        FormGestioneConnettoriLegacylocale.Dispose()

    End Sub

End Class
