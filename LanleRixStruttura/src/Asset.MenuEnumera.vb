' Handles the Asset control's context-menu listing commands and the tree's mouse and keyboard
' input, sending each request to a routine chosen by the schema version of the database behind the
' selected tree node. Every listing command first shows a Yes/No prompt warning that the list may
' take a long time, and does nothing unless Yes is chosen. After confirmation it reads
' VersioneDataBase from the selected node's Tag and compares it with System.Version thresholds to
' pick one routine from a family with numeric suffixes such as 250, 302 or 350. Double-click,
' Enter and Delete on the tree call the shared node routines for showing properties and deleting.
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.DBM
Imports LanleRix.ModuliStampa
Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl



    ''' <summary>
    ''' The version is read only after the user confirms, so answering No never touches the tree.
    ''' Albero.SelectedNode must be non-null, and its Tag must expose VersioneDataBase. Because Tag
    ''' is an Object, that member is resolved late-bound at run time and then cast to Version. This
    ''' list command and the find command below call the same two software routines and differ only
    ''' in the Boolean they pass.
    ''' </summary>
    Private Sub CTMenuStripAssetSoftwareElencoApplicazioni_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetSoftwareElencoApplicazioni.Click
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' System.Version also compares the build part. A value such as 3.5, created without a
            ' build, has build -1 and sorts below 3.5.0, so it takes the 250 branch. Both 3.5.0
            ' and 3.5.1 take the 350 branch.
            If CType(Albero.SelectedNode.Tag.VersioneDataBase, Version) < New System.Version(3, 5, 0) Then
                EnumeraComponentiSoftware250(False)
            Else
                EnumeraComponentiSoftware350(False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Follows the same confirm-then-branch pattern as the software list, with the same 3.5.0
    ''' threshold, and passes False to the hardware routines.
    ''' </summary>
    Private Sub CTMenuStripAssetHardwareElencoComponentiHardware_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetHardwareElencoComponentiHardware.Click
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            If CType(Albero.SelectedNode.Tag.VersioneDataBase, Version) < New System.Version(3, 5, 0) Then
                EnumeraComponentiHardware250(False)
            Else
                EnumeraComponentiHardware350(False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Calls the same software routines as the list command, but passes True.
    ''' </summary>
    Private Sub CTMenuStripAssetSoftwareTrovaApplicazioni_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetSoftwareTrovaApplicazioni.Click
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            If CType(Albero.SelectedNode.Tag.VersioneDataBase, Version) < New System.Version(3, 5, 0) Then
                EnumeraComponentiSoftware250(True)
            Else
                EnumeraComponentiSoftware350(True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Calls the same hardware routines as the hardware list command, but passes True, with the
    ''' same 3.5.0 split.
    ''' </summary>
    Private Sub CTMenuStripAssetHardwareTrovaComponentiHardware_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetHardwareTrovaComponentiHardware.Click
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            If CType(Albero.SelectedNode.Tag.VersioneDataBase, Version) < New System.Version(3, 5, 0) Then
                EnumeraComponentiHardware250(True)
            Else
                EnumeraComponentiHardware350(True)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Double-clicking a node and pressing Enter on the tree call the same properties routine.
    ''' </summary>
    Private Sub Albero_NodeMouseDoubleClick(sender As Object, e As Windows.Forms.TreeNodeMouseClickEventArgs) Handles Albero.NodeMouseDoubleClick
        NodoAlberoMostraProprietà()
    End Sub
    Private Sub Albero_KeyDown(sender As Object, e As KeyEventArgs) Handles Albero.KeyDown
        ' KeyData includes modifier flags, so only bare Enter and bare Delete match. Shift+Enter
        ' or Ctrl+Delete fall through and do nothing.
        Select Case e.KeyData
            Case Windows.Forms.Keys.Enter
                NodoAlberoMostraProprietà()
            Case Windows.Forms.Keys.Delete
                NodoAlberoElimina()
        End Select
    End Sub


    Private Sub ButtonDebug_Click(sender As Object, e As EventArgs) Handles ButtonDebug.Click
    End Sub
    Private Sub ButtonContaImmagini_Click(sender As Object, e As EventArgs) Handles ButtonContaImmagini.Click
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Calls key late-bound on the selected node's Tag, so a node must be selected and its Tag
        ' must expose a member by that name.
        Me.Albero.SelectedNode.Tag.key()
    End Sub


    ''' <summary>
    ''' Chooses one of six workstation enumerations. Some tests are exact equalities and one is a
    ''' range, so the order of the tests decides which routine handles each version.
    ''' </summary>
    Private Sub CTMenuStripAssetEnumeraPostazioniTutte_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetEnumeraPostazioniTutte.Click
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            Dim ver As Version = Albero.SelectedNode.Tag.VersioneDataBase

            ' Tracing sample versions: 2.5.0 is below 3.0.0 and goes to 250. 3.0.1 matches its own
            ' equality and goes to 301. 3.0.3 falls in the 3.0.2 to 3.0.3 range and goes to 302.
            If ver < New System.Version(3, 0, 0) Then
                EnumeraPostazioniTutte250()
            ElseIf ver = New System.Version(3, 0, 0) Then
                EnumeraPostazioniTutte300()
            ElseIf ver = New System.Version(3, 0, 1) Then
                EnumeraPostazioniTutte301()
            ElseIf ver >= New System.Version(3, 0, 2) AndAlso ver <= New System.Version(3, 0, 3) Then
                EnumeraPostazioniTutte302()
            ElseIf ver = New System.Version(3, 5, 0) Then
                EnumeraPostazioniTutte350()
            Else 'New Version(3, 5, 1) o superiore
                EnumeraPostazioniTutte351()
            End If
        End If
    End Sub
    Private Sub CTMenuStripAssetEnumeraPostazioniSoloTipoSpecifico_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetEnumeraPostazioniTipoSpecifico.Click
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            Dim ver As Version = Albero.SelectedNode.Tag.VersioneDataBase

            ' Unlike the full workstation list, this command has no separate pre-3.0 routine:
            ' 2.5.0, 3.0.0 and 3.0.1 all go to the 301 routine.
            If ver <= New System.Version(3, 0, 1) Then
                EnumeraPostazioniDiTipoSpecifico301()
            ElseIf ver >= New System.Version(3, 0, 2) AndAlso ver <= New System.Version(3, 0, 3) Then
                EnumeraPostazioniDiTipoSpecifico302()
            ElseIf ver = New System.Version(3, 5, 0) Then
                EnumeraPostazioniDiTipoSpecifico350()
            Else 'Versione 3.5.1 o superiore
                EnumeraPostazioniDiTipoSpecifico351()
            End If
        End If
    End Sub
    Private Sub CTMenuStripAssetEnumeraAccessoriOvunque_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetEnumeraAccessoriOvunque.Click
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            Dim ver As Version = Albero.SelectedNode.Tag.VersioneDataBase
            ' Uses three branches. Versions up to 3.0.1 go to 301 and 3.0.2 to 3.0.3 go to 302.
            ' Everything else, including 3.0.4 and every 3.5.x, goes to the 350 routine.
            If ver <= New System.Version(3, 0, 1) Then
                EnumeraAccessoriDiOggettiHardwareOvunque301()
            ElseIf ver >= New System.Version(3, 0, 2) AndAlso ver <= New System.Version(3, 0, 3) Then
                EnumeraAccessoriDiOggettiHardwareOvunque302()
            Else 'New Version(3, 5, 0) o superiore
                EnumeraAccessoriDiOggettiHardwareOvunque350()
            End If
        End If
    End Sub
    Private Sub CTMenuStripAssetEnumeraAccessoriInPostazioniDiTipoSpecifico_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetEnumeraAccessoriInPostazioniDiTipoSpecifico.Click
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            Dim ver As Version = Albero.SelectedNode.Tag.VersioneDataBase
            ' Uses the same three-way split as the accessories-everywhere command, applied to the
            ' routines limited to one workstation type.
            If ver <= New System.Version(3, 0, 1) Then
                EnumeraAccessoriDiOggettiHardwareInPostazioniDiTipoSpecifico301()
            ElseIf ver >= New System.Version(3, 0, 2) AndAlso ver <= New System.Version(3, 0, 3) Then
                EnumeraAccessoriDiOggettiHardwareInPostazioniDiTipoSpecifico302()
            Else 'New Version(3, 5, 0) o superiore
                EnumeraAccessoriDiOggettiHardwareInPostazioniDiTipoSpecifico350()
            End If
        End If
    End Sub
    Private Sub CTMenuStripAssetEnumeraOggettiInPostazioniDiTipoSpecifico_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetEnumeraOggettiInPostazioniDiTipoSpecifico.Click
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            Dim ver As Version = Albero.SelectedNode.Tag.VersioneDataBase

            ' Uses the same three-way thresholds as the two accessory commands above, with 3.5.0
            ' and later handled by the 350 routine.
            If ver <= New System.Version(3, 0, 1) Then
                EnumeraOggettiHardwareInPostazioniDiTipoSpecifico301()
            ElseIf ver >= New System.Version(3, 0, 2) AndAlso ver <= New System.Version(3, 0, 3) Then
                EnumeraOggettiHardwareInPostazioniDiTipoSpecifico302()
            Else 'New Version(3, 5, 0) o superiore
                EnumeraOggettiHardwareInPostazioniDiTipoSpecifico350()
            End If
        End If
    End Sub
    Private Sub CTMenuStripAssetEnumeraServiziEnterpriseTutti_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetEnumeraServiziEnterpriseTutti.Click
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            Dim ver As Version = Albero.SelectedNode.Tag.VersioneDataBase
            ' There is no version branching here: the 350 routine runs for every database version.
            ' Reading VersioneDataBase still requires a selected node whose Tag exposes that
            ' member.
            EnumeraServiziEnterpriseTutti350()
        End If
    End Sub
    Private Sub CTMenuStripAssetEnumeraServiziEnterpriseDiProprietàDellaPostazione_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetEnumeraServiziEnterpriseDiProprietàDellaPostazione.Click
        Dim nodo As New System.Windows.Forms.TreeNode
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            Dim ver As Version = Albero.SelectedNode.Tag.VersioneDataBase
            ' Like the enterprise-services list above, this always calls the 350 routine once the
            ' user confirms.
            EnumeraServiziEnterpriseDiProprietàDellaPostazione350()
        End If
    End Sub
    Private Sub CTMenuStripAssetEnumeraServiziEnterpriseDiProprietàDellUtente_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetEnumeraServiziEnterpriseDiProprietàDellUtente.Click
        Dim nodo As New System.Windows.Forms.TreeNode
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            Dim ver As Version = Albero.SelectedNode.Tag.VersioneDataBase
            ' Always calls the 350 routine after confirmation, whatever version the selected node
            ' reports.
            EnumeraServiziEnterpriseDiProprietàDellUtente350()
        End If
    End Sub
    Private Sub CTMenuStripAssetEnumeraOggettiOvunque_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetEnumeraOggettiOvunque.Click
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            Dim ver As Version = Albero.SelectedNode.Tag.VersioneDataBase
            ' Here 3.0.0 and 3.0.1 share the 300 routine, whereas the full workstation list gives
            ' each of them its own routine. 2.5.0 goes to 250 and 3.0.2 to 302.
            If ver < New System.Version(3, 0, 0) Then
                EnumeraOggettiHardwareOvunque250()
            ElseIf ver >= New System.Version(3, 0, 0) AndAlso ver <= New System.Version(3, 0, 1) Then
                EnumeraOggettiHardwareOvunque300()
            ElseIf ver >= New System.Version(3, 0, 2) AndAlso ver <= New System.Version(3, 0, 3) Then
                EnumeraOggettiHardwareOvunque302()
            ElseIf ver = New System.Version(3, 5, 0) Then
                EnumeraOggettiHardwareOvunque350()
            Else 'Versione 3.5.1 o superiore
                ' Reached by 3.5.1 and later, and also by versions between the tested values, such
                ' as 3.0.4 or 3.2.0.
                EnumeraOggettiHardwareOvunque351()
            End If
        End If
    End Sub
    Private Sub CTMenuStripAssetEnumeraOggettiDiProprietàDellaPostazione_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetEnumeraOggettiDiProprietàDellaPostazione.Click
        Dim nodo As New System.Windows.Forms.TreeNode
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' Every version below 3.5.0 uses the 302 routine, including 2.5.0 and 3.0.0. A version
            ' without a build part, such as 3.5, also lands here because its build is -1.
            If CType(Albero.SelectedNode.Tag.VersioneDataBase, Version) < New System.Version(3, 5, 0) Then
                EnumeraOggettiHardwareDiProprietàDellaPostazione302()
            Else
                EnumeraOggettiHardwareDiProprietàDellaPostazione350()
            End If
        End If
    End Sub
    Private Sub CTMenuStripAssetEnumeraOggettiDiProprietàDellUtente_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetEnumeraOggettiDiProprietàDellUtente.Click
        Dim nodo As New System.Windows.Forms.TreeNode
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' Uses the same 3.5.0 split as the workstation-owned objects command, choosing between
            ' the user-owned 302 and 350 routines.
            If CType(Albero.SelectedNode.Tag.VersioneDataBase, Version) < New System.Version(3, 5, 0) Then
                EnumeraOggettiHardwareDiProprietàDellUtente302()
            Else
                EnumeraOggettiHardwareDiProprietàDellUtente350()
            End If
        End If
    End Sub
    Private Sub CTMenuStripAssetEnumeraFornitori_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetEnumeraFornitori.Click
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            Dim ver As Version = Albero.SelectedNode.Tag.VersioneDataBase
            ' Calls the 350 suppliers routine for any database version once the user confirms.
            EnumeraFornitori350()
        End If
    End Sub
    Private Sub CTMenuStripAssetEnumeraContratti_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetEnumeraContratti.Click
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            Dim ver As Version = Albero.SelectedNode.Tag.VersioneDataBase
            ' Calls the 350 contracts routine for any database version once the user confirms. A
            ' selected node with a readable version is still required.
            EnumeraContratti350()
        End If
    End Sub

End Class
