' Fills an image combo with the server connections found among the top-level nodes of an asset's
' tree, shows it as a modal dialog, and returns the connection the user picked. ShowDialogConDati
' loads the combo and then waits on the dialog; the OK and Cancel handlers set ElementoRestituito,
' which the function returns once the dialog closes. Each combo item carries an
' ElementoConnessione in its Tag, built from the node's server name, database name and version.
Imports LanleRix.Struttura
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls

Public Class FormSceltaConnessione

#Region " Variabili Private "

    ''' <summary>
    ''' Result handed back by ShowDialogConDati; it stays Nothing unless OK is pressed.
    ''' </summary>
    Dim ElementoRestituito As ElementoConnessione
    Dim NomeServer As String
    Dim NomeDataBase As String
    Dim VersioneDataBase As Version
    Dim Icone As New LanleRix.IconeHardware.Icone
    Dim ElementoCombo As ImageControlItem

#End Region

#Region " Funzioni e Procedure Pubbliche "

    ''' <summary>
    ''' Returns Nothing when the tree is empty, when no node qualifies (the dialog is then never
    ''' shown) or when the dialog is closed without OK.
    ''' </summary>
    Public Function ShowDialogConDati(ByRef Asset As Struttura.Asset, ByVal SwEscludiAsset As Boolean) As ElementoConnessione
        ElementoRestituito = Nothing
        Dim CurrentNode As TreeNode
        Try
            ' Any exception here, such as one from an empty node collection, is treated as having
            ' no connections.
            CurrentNode = Asset.Albero.Nodes(0)
        Catch ex As Exception
            CurrentNode = Nothing
        End Try
        If CurrentNode Is Nothing Then
            MsgBox(My.Resources.Non_ci_sono_connessioni_valide_Predisporre_una_connessione_valida_e_ritentare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            'Carico l'asset
            Dim NumeroConnessioniTrovate As Int16 = 0
            ' Walks only the siblings of the first root via NextNode; child nodes are never
            ' visited.
            Do Until CurrentNode Is Nothing
                ' Only nodes tagged as updated, updatable or legacy servers become entries.
                If (CurrentNode.Tag.TipoNodo = TipoNodoAlberoStruttura.ServerAggiornato) Or (CurrentNode.Tag.TipoNodo = TipoNodoAlberoStruttura.ServerAggiornabile) Or (CurrentNode.Tag.TipoNodo = TipoNodoAlberoStruttura.ServerLegacy) Then
                    Dim Configurazione As ConfigurazioneLanleRix = CurrentNode.Tag.ConfigurazioneLanleRix
                    If SwEscludiAsset = True Then
                        ' With SwEscludiAsset set, nodes whose configuration equals 1 are skipped;
                        ' otherwise the else branch adds every server node the same way.
                        If Not Configurazione = 1 Then
                            NumeroConnessioniTrovate = NumeroConnessioniTrovate + 1
                            NomeServer = CurrentNode.Tag.NomeServer
                            NomeDataBase = CurrentNode.Tag.NomeDataBase
                            VersioneDataBase = CurrentNode.Tag.VersioneDataBase
                            Dim Connessione As New ElementoConnessione(NomeServer, NomeDataBase, VersioneDataBase)
                            ElementoCombo = New ImageControlItem
                            Select Case VersioneDataBase
                                Case Is < New Version(3, 0, 0)
                                    ElementoCombo.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SERVER_LEGACY)
                                Case Is = New Version(3, 0, 0)
                                    ElementoCombo.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SERVER_AGGIORNABILE)
                                Case Else
                                    ElementoCombo.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SERVER)
                            End Select
                            ElementoCombo.Text = CurrentNode.Text
                            ' This Tag is what ButtonOK_Click casts back to the returned
                            ' connection.
                            ElementoCombo.Tag = Connessione
                            ImageComboSceltaConnessione.AddItem(ElementoCombo)
                        End If
                    Else
                        NumeroConnessioniTrovate = NumeroConnessioniTrovate + 1
                        NomeServer = CurrentNode.Tag.NomeServer
                        NomeDataBase = CurrentNode.Tag.NomeDataBase
                        VersioneDataBase = CurrentNode.Tag.VersioneDataBase
                        Dim Connessione As New ElementoConnessione(NomeServer, NomeDataBase, VersioneDataBase)
                        ElementoCombo = New ImageControlItem
                        Select Case VersioneDataBase
                            Case Is < New Version(3, 0, 0)
                                ElementoCombo.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SERVER_LEGACY)
                            Case Is = New Version(3, 0, 0)
                                ElementoCombo.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SERVER_AGGIORNABILE)
                            Case Else
                                ElementoCombo.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SERVER)
                        End Select
                        ElementoCombo.Text = CurrentNode.Text
                        ElementoCombo.Tag = Connessione
                        ImageComboSceltaConnessione.AddItem(ElementoCombo)
                    End If
                End If
                CurrentNode = CurrentNode.NextNode
            Loop

            If NumeroConnessioniTrovate > 0 Then
                ' Preselecting the first entry gives OK a selected item to read.
                ImageComboSceltaConnessione.SelectedIndex = 0
                ' Blocks until the dialog closes, so the return below sees what the button
                ' handlers set.
                Me.ShowDialog()
            End If
        End If
        Return ElementoRestituito
    End Function

#Region " Eventi Form "

    Private Sub FormSceltaConnessione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        LabelSelezionaUnaConnessione.BackColor = System.Drawing.SystemColors.Control
    End Sub

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Scelta_connessione
        LabelSelezionaUnaConnessione.Text = My.Resources.Seleziona_una_connessione
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub


#Region " Eventi Pulsanti "


    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' Cancel clears the result so the function returns Nothing.
        ElementoRestituito = Nothing
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Reads the selected item's Tag, set while loading, as the connection to return.
        ElementoRestituito = CType(ImageComboSceltaConnessione.SelectedItem.Tag, ElementoConnessione)
        Call Me.Close()
    End Sub
#End Region

#End Region

#End Region


End Class

''' <summary>
''' Plain holder of the server name, database name and database version that identify one
''' connection.
''' </summary>
Public Class ElementoConnessione
    Public NomeServer As String
    Public NomeDataBase As String
    Public VersioneDataBase As Version
    Public Sub New(ByVal Server As String, ByVal DataBase As String, ByVal VersioneDB As Version)
        NomeServer = Server
        NomeDataBase = DataBase
        VersioneDataBase = VersioneDB
    End Sub
End Class
