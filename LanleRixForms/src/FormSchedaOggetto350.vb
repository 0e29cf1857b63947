''' <summary>
''' Property card of a hardware item of a 3.5.0 database, opened from the tree (SfogliaStruttura)
''' and from the ticket's object page (ControlloChiamataEreditatoOggetto350/351): hosts
''' ControlloOggettoHardware350 at the item's location. OK saves through the control
''' (SPHardwareCreaOModifica); True only when the item was saved.
''' </summary>
Public Class FormSchedaHardware350
    Inherits FormSchedaOggetto350

    Friend WithEvents ControlloModificaHardware As New ControlloOggettoHardware350

    Public Sub New()
        MyBase.New(My.Resources.Proprietà_oggetto_hardware)
        AggiungiControllo(ControlloModificaHardware)
    End Sub

    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid) As Boolean
        Dim SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione As Guid
        Dim Errore As String = ""
        If Not New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut).LeggiPosizioneOggettoHardware(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware,
                                                                                                        SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, Errore) Then
            MsgBox(Errore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False
        End If
        ControlloModificaHardware.CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware)
        Return MostraScheda()
    End Function

    Protected Overrides Function Salva() As Boolean
        Return ControlloModificaHardware.SPHardwareCreaOModifica()
    End Function

    Private Sub ControlloModificaHardware_ValoriModificati() Handles ControlloModificaHardware.ValoriModificati
        SwValoriModificati = True
    End Sub

    Private Sub ControlloModificaHardware_ValoriSalvati() Handles ControlloModificaHardware.ValoriSalvati
        SwValoriModificati = False
    End Sub

    Private Sub FormSchedaHardware350_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ControlloModificaHardware.SetFocusIniziale()
    End Sub
End Class

''' <summary>
''' Property card of an enterprise service of a 3.5.0 database (new when SIDServizioEnterprise is
''' GUID_NULLO), opened from the tree and from the ticket's object page: hosts
''' ControlloServizioEnterprise350. OK saves through the control; True only when saved, and the
''' service's description comes back in Descrizione.
''' </summary>
Public Class FormProprietàServizioEnterprise350
    Inherits FormSchedaOggetto350

    Friend WithEvents ControlloServizioEnterprise As New ControlloServizioEnterprise350

    Public Sub New()
        MyBase.New(My.Resources.Proprietà_servizio_enterprise)
        AggiungiControllo(ControlloServizioEnterprise)
    End Sub

    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid,
                                      ByVal SIDGruppoDiServizi As Guid, ByVal SIDServizioEnterprise As Guid, ByRef Descrizione As String) As Boolean
        ControlloServizioEnterprise.CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise)
        Dim Esito As Boolean = MostraScheda()
        If Esito Then Descrizione = ControlloServizioEnterprise.DescrizioneServizioEnterprise
        Return Esito
    End Function

    Protected Overrides Function Salva() As Boolean
        Return ControlloServizioEnterprise.SPServiziEnterpriseServizioEnterpriseCreaOModifica()
    End Function

    Private Sub ControlloServizioEnterprise_ValoriModificati() Handles ControlloServizioEnterprise.ValoriModificati
        SwValoriModificati = True
    End Sub

    Private Sub ControlloServizioEnterprise_ValoriSalvati() Handles ControlloServizioEnterprise.ValoriSalvati
        SwValoriModificati = False
    End Sub

    Private Sub FormProprietàServizioEnterprise350_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ControlloServizioEnterprise.SetFocusIniziale()
    End Sub
End Class

''' <summary>
''' Property card of a supplier of a 3.5.0 database, opened from the tree (SfogliaStruttura): hosts
''' ControlloFornitore350. OK saves through the control (SPFornitoreCreaOModifica); True only when
''' saved, and the supplier's description comes back, marked when the supplier is disabled. The
''' tree of part 012 has a card of its own with the same job.
''' </summary>
Public Class FormProprietàFornitore350
    Inherits FormSchedaOggetto350

    Friend WithEvents ControlloProprietàFornitore As New ControlloFornitore350

    Public Sub New()
        MyBase.New(My.Resources.Proprietà_del_fornitore)
        AggiungiControllo(ControlloProprietàFornitore)
    End Sub

    Public ReadOnly Property SwDisabled As Boolean
        Get
            Return ControlloProprietàFornitore.SwDisabled
        End Get
    End Property

    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid,
                                      ByVal SIDFornitore As Guid, ByRef DescrizioneFornitore As String) As Boolean
        ControlloProprietàFornitore.CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDFornitore)
        Dim Esito As Boolean = MostraScheda()
        If Esito Then
            DescrizioneFornitore = ControlloProprietàFornitore.DescrizioneFornitore
            If ControlloProprietàFornitore.SwDisabled Then DescrizioneFornitore &= " (" & My.Resources.Disabilitato.ToUpper & ")"
        End If
        Return Esito
    End Function

    Protected Overrides Function Salva() As Boolean
        Return ControlloProprietàFornitore.SPFornitoreCreaOModifica()
    End Function

    Private Sub ControlloProprietàFornitore_ValoriModificati() Handles ControlloProprietàFornitore.ValoriModificati
        SwValoriModificati = True
    End Sub

    Private Sub ControlloProprietàFornitore_ValoriSalvati() Handles ControlloProprietàFornitore.ValoriSalvati
        SwValoriModificati = False
    End Sub

    Private Sub FormProprietàFornitore350_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ControlloProprietàFornitore.SetFocusIniziale()
    End Sub
End Class

''' <summary>
''' The frame the 3.5.0 cards share: the object's control filling the window, OK (save and close)
''' and Annulla, and the question before unsaved edits are dropped, as in FormSchedaPostazione351.
''' </summary>
Public MustInherit Class FormSchedaOggetto350
    Inherits System.Windows.Forms.Form

    Friend WithEvents ButtonOK As New Button
    Friend WithEvents ButtonAnnulla As New Button

    Protected SwValoriModificati As Boolean = False
    Private ValoreRitorno_internal As Boolean = False
    Private ReadOnly Titolo_internal As String

    Protected Sub New(ByVal Titolo As String)
        Titolo_internal = Titolo
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(760, 600)
        ButtonOK.SetBounds(592, 564, 75, 26)
        ButtonAnnulla.SetBounds(673, 564, 75, 26)
        ButtonOK.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        ButtonAnnulla.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Me.Controls.AddRange(New Control() {ButtonOK, ButtonAnnulla})
        Me.CancelButton = ButtonAnnulla
    End Sub

    Protected Sub AggiungiControllo(ByVal Controllo As Control)
        Controllo.SetBounds(12, 12, 736, 542)
        Controllo.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.Controls.Add(Controllo)
    End Sub

    Protected MustOverride Function Salva() As Boolean

    Protected Function MostraScheda() As Boolean
        ValoreRitorno_internal = False
        SwValoriModificati = False
        Me.ShowDialog()
        Return ValoreRitorno_internal
    End Function

    Private Sub FormSchedaOggetto350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = Titolo_internal
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        If Salva() Then
            ValoreRitorno_internal = True
            SwValoriModificati = False
            Me.Close()
        End If
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub

    Private Sub FormSchedaOggetto350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SwValoriModificati Then
            e.Cancel = MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire,
                              MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) <> MsgBoxResult.Yes
        End If
    End Sub

End Class
