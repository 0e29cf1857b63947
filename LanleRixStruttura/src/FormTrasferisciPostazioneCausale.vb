' Moves a workstation from one area/site/building/floor/room location to another in a modal dialog
' that asks for a transfer reason. ShowDialogConDati copies the source and destination identifiers
' into fields and shows the form. ButtonOK_Click passes them with the trimmed reason to
' SPPostazioneSposta and, on success, removes the tree node. The function returns OK only if that
' procedure reported no error; cancelling or closing returns Abort.
Option Strict On
Option Explicit On

Imports LanleRix.StoredProcedures

Public Class FormTrasferisciPostazioneCausale

    Private NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Short
    Private NodoPadre As TreeNode
    Private SIDOrganizzazioneInterno As Guid
    Private SIDAreaDaInterno As Guid
    Private SIDSitoDaInterno As Guid
    Private SIDBuildingDaInterno As Guid
    Private SIDPianoDaInterno As Guid
    Private SIDRoomDaInterno As Guid
    Private SIDAreaAInterno As Guid
    Private SIDSitoAInterno As Guid
    Private SIDBuildingAInterno As Guid
    Private SIDPianoAInterno As Guid
    Private SIDRoomAInterno As Guid
    Private SIDPostazioneInterno As Guid
    Private CausaleTrasferimento As String
    ''' <summary>
    ''' Set only by a successful OK click; it decides the dialog's return value.
    ''' </summary>
    Private TrasferimentoOK As Boolean

    Public Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal Nodo As TreeNode, ByVal SIDOrganizzazione As Guid, ByVal SIDAreaDa As Guid, ByVal SIDSitoDa As Guid, ByVal SIDBuildingDa As Guid, ByVal SIDPianoDa As Guid, ByVal SIDRoomDa As Guid, ByVal SIDAreaA As Guid, ByVal SIDSitoA As Guid, ByVal SIDBuildingA As Guid, ByVal SIDPianoA As Guid, ByVal SIDRoomA As Guid, ByVal SIDPostazione As Guid) As DialogResult

        ' Reset first so a reused instance cannot report an earlier transfer as successful.
        TrasferimentoOK = False

        'Carico le variabili globali del form.
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        NodoPadre = Nodo
        SIDOrganizzazioneInterno = SIDOrganizzazione
        SIDAreaDaInterno = SIDAreaDa
        SIDSitoDaInterno = SIDSitoDa
        SIDBuildingDaInterno = SIDBuildingDa
        SIDPianoDaInterno = SIDPianoDa
        SIDRoomDaInterno = SIDRoomDa
        SIDAreaAInterno = SIDAreaA
        SIDSitoAInterno = SIDSitoA
        SIDBuildingAInterno = SIDBuildingA
        SIDPianoAInterno = SIDPianoA
        SIDRoomAInterno = SIDRoomA
        SIDPostazioneInterno = SIDPostazione

        Me.ShowDialog()

        ' Any close without a successful transfer, including the window close button, yields
        ' Abort.
        If TrasferimentoOK = True Then
            ShowDialogConDati = DialogResult.OK
        Else
            ShowDialogConDati = DialogResult.Abort
        End If

    End Function

    Private Sub FormTrasferisciHardwareCausale_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Each load clears the reason field and sets tab order: reason 0, OK 1, Annulla 2.
        Dim IndiceTabStop As Integer = 0

        GlobalizzaControlli()

        'Rimuove il colore di sfondo alle etichette.
        Me.LabelCausaleTrasferimento.BackColor = System.Drawing.SystemColors.Control

        'Carico le eventuali informazioni nei campi del form.

        Me.TextBoxCausaleTrasferimento.Text = ""


        'Tabstop.
        Me.TextBoxCausaleTrasferimento.TabIndex = IndiceTabStop
        IndiceTabStop += 1
        Me.ButtonOK.TabIndex = IndiceTabStop
        IndiceTabStop += 1
        Me.ButtonAnnulla.TabIndex = IndiceTabStop

    End Sub

    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Causale_trasferimento_oggetto
        Me.LabelCausaleTrasferimento.Text = My.Resources.Causale_trasferimento
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click

        Me.Close()

    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click

        'Variabili.
        Dim LogiXSP As SP

        'Istanzio le librerie condivise.
        LogiXSP = New SP(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut)

        'Carico le variabili di progetto.
        Me.CausaleTrasferimento = Trim(Me.TextBoxCausaleTrasferimento.Text)

        'Effettuo il trasferimento.
        LogiXSP.SPPostazioneSposta(Me.NomeServer, Me.NomeDataBase, False, Me.SIDOrganizzazioneInterno, Me.SIDAreaDaInterno, Me.SIDSitoDaInterno, Me.SIDBuildingDaInterno, Me.SIDPianoDaInterno, Me.SIDRoomDaInterno, Me.SIDAreaAInterno, Me.SIDSitoAInterno, Me.SIDBuildingAInterno, Me.SIDPianoAInterno, Me.SIDRoomAInterno, Me.SIDPostazioneInterno, Me.CausaleTrasferimento)

        ' On error the form stays open and the tree is left untouched.
        If LogiXSP.ErroreProcedura = False Then     'Trasferimento OK.
            Me.TrasferimentoOK = True

            'Muove il nodo di struttura.
            'Ammenoche non sia il nodo L'unico nodo in room di uscita, rimuove anche il nodo di room uscita.
            If Me.NodoPadre.Parent.GetNodeCount(False) > 1 Then
                ' The count excludes grandchildren, so more than one direct child under the parent
                ' means the parent stays and only this node is detached. The node must have a
                ' Parent.
                Me.NodoPadre.Remove()
            Else

                ' When this node is the parent's only child and the source room is
                ' GUID_ROOM_USCITA, the parent node is removed together with it. For example, the
                ' last workstation leaving that room also removes the room's node; in any other
                ' room only the workstation node goes.
                If Me.SIDRoomDaInterno = GUID_ROOM_USCITA Then
                    Me.NodoPadre.Parent.Remove()
                Else
                    Me.NodoPadre.Remove()
                End If
            End If

            Me.Close()

        Else        'Errore.
            Me.TrasferimentoOK = False
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

End Class
