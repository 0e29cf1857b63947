''' <summary>
''' Shows a modal prompt that asks whether a hardware item should be moved between two location sets
''' (area, site, building, floor, room, workstation) and collects a reason for the move.
''' ShowDialogConDati copies the connection data and identifiers into fields, fills the controls and
''' opens the form. The transfer button then reads those fields and calls SPHardwareSposta. When the
''' form closes, the trimmed reason and the checkbox state are written back through the ByRef
''' arguments and ValoreRitorno is returned. Those fields must be set before ShowDialog, because the
''' click handler uses them.
''' </summary>
Public Class FormCaricamentoDatiDialogTrasferimentoOggetto

    ' ************************************************************************************************
    ' Variabili componenti la classe
    ' ************************************************************************************************

    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short
    Private VersioneDataBase As Version
    Private SIDOrganizzazione As System.Guid
    ''' <summary>
    ''' The *Da group and the *A group are passed, in that order, to SPHardwareSposta along with the
    ''' organization and hardware identifiers.
    ''' </summary>
    Private SIDAreaDa As System.Guid
    Private SIDSitoDa As System.Guid
    Private SIDBuildingDa As System.Guid
    Private SIDPianoDa As System.Guid
    Private SIDRoomDa As System.Guid
    Private SIDPostazioneDa As System.Guid
    Private SIDAreaA As System.Guid
    Private SIDSitoA As System.Guid
    Private SIDBuildingA As System.Guid
    Private SIDPianoA As System.Guid
    Private SIDRoomA As System.Guid
    Private SIDPostazioneA As System.Guid
    Private SIDHardware As System.Guid

    ''' <summary>
    ''' This is set only by the two button handlers. If the window is closed any other way, the
    ''' caller gets whatever value this field already holds: the enum default on first use, or the
    ''' previous result if the instance is shown again.
    ''' </summary>
    Private ValoreRitorno As BottoniDialogTrasferimentoOggetto

    Public Sub New()

        ' La chiamata è richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

    ' ************************************************************************************************
    ' Routine per l'apertura della finestra
    ' ************************************************************************************************
    Public Function ShowDialogConDati(Server As String, DataBase As String, ConnTimeOut As Short, _
                                       Organizzazione As System.Guid, _
                                       AreaDa As System.Guid, SitoDa As System.Guid, BuildingDa As System.Guid, PianoDa As System.Guid, RoomDa As System.Guid, PostazioneDa As System.Guid, _
                                       AreaA As System.Guid, SitoA As System.Guid, BuildingA As System.Guid, PianoA As System.Guid, RoomA As System.Guid, PostazioneA As System.Guid, _
                                       Hardware As System.Guid, RichiestaTrasferimento As String, ByRef CausaleTrasferimento As String, ByRef SwNonMostrarePiù As Boolean) As BottoniDialogTrasferimentoOggetto

        ' Low-level stored procedure -----------------------------------------------------------------------------------------------
        Dim SP As New LanleRix.StoredProcedures.SP(ConnTimeOut)
        ' --------------------------------------------------------------------------------------------------------------------------

        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut

        VersioneDataBase = SP.VersioneRidottaDatabase(NomeServer, NomeDataBase)

        SIDOrganizzazione = Organizzazione

        SIDAreaDa = AreaDa
        SIDSitoDa = SitoDa
        SIDBuildingDa = BuildingDa
        SIDPianoDa = PianoDa
        SIDRoomDa = RoomDa
        SIDPostazioneDa = PostazioneDa

        SIDAreaA = AreaA
        SIDSitoA = SitoA
        SIDBuildingA = BuildingA
        SIDPianoA = PianoA
        SIDRoomA = RoomA
        SIDPostazioneA = PostazioneA

        SIDHardware = Hardware

        LabelDomanda.Text = RichiestaTrasferimento
        ' The fields are pre-filled from the caller's ByRef values, so a repeated prompt shows the
        ' reason and flag from the last time.
        CheckBoxNonMostrarePiù.Checked = SwNonMostrarePiù
        TextBoxCausaleTrasferimento.Text = CausaleTrasferimento

        Me.ShowDialog()

        ' These are copied back however the form was closed, so the caller gets the reason and
        ' flag even when nothing was transferred.
        CausaleTrasferimento = Trim(TextBoxCausaleTrasferimento.Text)
        SwNonMostrarePiù = CheckBoxNonMostrarePiù.Checked

        ' Ritorna il valore
        Return ValoreRitorno

    End Function

    Private Sub FormCaricamentoDatiCausaleTrasferimento_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' Inizializza le variabili
        GlobalizzaControlli()

        ' Imposta gli sfondi
        LabelDomanda.BackColor = System.Drawing.SystemColors.Control
        LabelCausaleTrasferimento.BackColor = System.Drawing.SystemColors.Control
        CheckBoxNonMostrarePiù.BackColor = System.Drawing.SystemColors.Control

        ' Imposta l'ordine di tabulazione
        Dim Cont As Integer = 0
        ' The reason box takes index 0 so it gets the first tab stop, before the checkbox and the
        ' two buttons.
        TextBoxCausaleTrasferimento.TabIndex = Cont : Cont = Cont + 1
        CheckBoxNonMostrarePiù.TabIndex = Cont : Cont = Cont + 1
        ButtonTrasferisci.TabIndex = Cont : Cont = Cont + 1
        ButtonNonTrasferire.TabIndex = Cont

    End Sub

    Public Sub GlobalizzaControlli()

        ' The window title and the reason label use the same resource string.
        Me.Text = My.Resources.Causale_del_trasferimento
        LabelCausaleTrasferimento.Text = My.Resources.Causale_del_trasferimento
        CheckBoxNonMostrarePiù.Text = My.Resources.Non_mostrare_più_questa_richiesta_in_futuro
        ButtonTrasferisci.Text = My.Resources.Trasferisci_oggetto
        ButtonNonTrasferire.Text = My.Resources.Non_trasferire

    End Sub

    ''' <summary>
    ''' This ends the dialog without calling any stored procedure. The reason and checkbox are still
    ''' returned to the caller.
    ''' </summary>
    Private Sub ButtonNonTrasferire_Click(sender As System.Object, e As System.EventArgs) Handles ButtonNonTrasferire.Click

        ' Imposta il valoreRitorno
        ValoreRitorno = BottoniDialogTrasferimentoOggetto.BUTTON_NON_TRASFERIRE

        ' Chiude la form
        Me.Close()

    End Sub

    ''' <summary>
    ''' A new SP is built from the fields stored by ShowDialogConDati, so this handler depends on
    ''' those fields having been assigned first. The reason is trimmed here in the same way as in
    ''' the value returned to the caller.
    ''' </summary>
    Private Sub ButtonTrasferisci_Click(sender As System.Object, e As System.EventArgs) Handles ButtonTrasferisci.Click

        ' Trasferisce l'oggetto
        ' ----------------------------------------------------------------------------------------------------
        ' Low-level stored procedure -----------------------------------------------------------------------------------------------
        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        ' --------------------------------------------------------------------------------------------------------------------------
        SP.SPHardwareSposta(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDAreaDa, SIDSitoDa, SIDBuildingDa, SIDPianoDa, SIDRoomDa, SIDPostazioneDa, SIDAreaA, SIDSitoA, SIDBuildingA, SIDPianoA, SIDRoomA, SIDPostazioneA, SIDHardware, Trim(TextBoxCausaleTrasferimento.Text), False)
        ' On success the form closes with BUTTON_TRASFERISCI. On failure the form stays open, so
        ' the user can edit the reason and try again or press the other button. The return value
        ' is already BUTTON_NON_TRASFERIRE in case the window is closed directly.
        If SP.ErroreProcedura = False Then

            ' Imposta lValore di ritorno
            ValoreRitorno = BottoniDialogTrasferimentoOggetto.BUTTON_TRASFERISCI

            ' Chiude la form
            Me.Close()

        Else

            ' Imposta lValore di ritorno
            ValoreRitorno = BottoniDialogTrasferimentoOggetto.BUTTON_NON_TRASFERIRE

            ' Mostra l'errore
            ' Errore nella procedura
            Dim Stile As MsgBoxStyle = MsgBoxStyle.OkOnly + MsgBoxStyle.Critical
            ' The error text comes from the SP instance's DescrizioneErrore after the failed call.
            MsgBox(SP.DescrizioneErrore, Stile, My.Resources.Attenzione)

        End If
        ' ----------------------------------------------------------------------------------------------------

    End Sub

End Class
