' Lets the user save, apply and delete named column layouts for the open-calls or closed-calls
' grid, chosen by TipoElencoCorrente_internal. Saving writes a visible-columns key and a
' column-order key through the current table object. Each time the context menu opens, the Apply
' and Delete submenus are rebuilt from the subkeys under that table's Layouts key in the current
' user's registry hive. Applying reads both keys back, rebuilds the grid header and reloads the
' data asynchronously. Deleting removes the layout's subkey tree and rebuilds the submenus so they
' match the registry.
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Windows.Forms.DataVisualization.Charting


Partial Public Class FormElencoChiamateEreditato250
    Inherits FormElencoChiamateEreditatoGenerico

#Region "Conferma layout"

    ''' <summary>
    ''' The name comes from a modal dialog, and nothing happens unless it returns OK. An existing
    ''' name needs a Yes before it is overwritten. A new name is treated as Yes, so both cases share
    ''' the same save branch.
    ''' </summary>
    Private Sub MenuStripChiamateLayoutSalva_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateLayoutSalva.Click

        Dim formInserimentoNomeLayout As New FormInserimentoNomeLayout
        Dim nomeLayout As String = ""

        If formInserimentoNomeLayout.ShowDialogConDati(nomeLayout) = Windows.Forms.DialogResult.OK Then
            Dim rispostaLayoutEsistente As MsgBoxResult
            ' Any other list type matches no case, so nothing is saved and no message is shown.
            Select Case TipoElencoCorrente_internal
                Case TipoElencoChiamate.CHIAMATE_APERTE
                    If TabellaChiamateAperteInterno.LayoutGiàPresente(nomeLayout) Then
                        rispostaLayoutEsistente = MsgBox(My.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
                    Else
                        rispostaLayoutEsistente = MsgBoxResult.Yes
                    End If

                    If rispostaLayoutEsistente = MsgBoxResult.Yes Then
                        ' Visibility and order are stored as two separate keys, and
                        ' MenuLayoutApplica_Click reads both back for the same name.
                        TabellaChiamateAperteInterno.ScriviChiaveMostraColonne(nomeLayout)
                        TabellaChiamateAperteInterno.ScriviChiaveOrdineColonne(nomeLayout)
                        MsgBox(My.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)
                    End If

                Case TipoElencoChiamate.CHIAMATE_CHIUSE
                    If TabellaChiamateChiuseInterno.LayoutGiàPresente(nomeLayout) Then
                        rispostaLayoutEsistente = MsgBox(My.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
                    Else
                        rispostaLayoutEsistente = MsgBoxResult.Yes
                    End If

                    If rispostaLayoutEsistente = MsgBoxResult.Yes Then
                        TabellaChiamateChiuseInterno.ScriviChiaveMostraColonne(nomeLayout)
                        TabellaChiamateChiuseInterno.ScriviChiaveOrdineColonne(nomeLayout)
                        MsgBox(My.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)
                    End If

            End Select
        End If

    End Sub

#End Region

#Region "Gestione layout"

    ''' <summary>
    ''' The submenus are rebuilt on every opening so that layouts saved or deleted since the last
    ''' opening appear correctly.
    ''' </summary>
    Private Sub ContextMenuStripChiamate_Opening(sender As Object, e As CancelEventArgs) Handles ContextMenuStripChiamate.Opening
        CaricaSottomenuLayouts()
    End Sub

    ''' <summary>
    ''' If the Layouts key does not exist (for example, nothing has been saved yet) or the list type
    ''' matches no case, ChiaveTabella stays Nothing and both submenus are disabled.
    ''' </summary>
    Public Overrides Sub CaricaSottomenuLayouts()

        Dim ChiaveTabella As RegistryKey = Nothing

        Select Case TipoElencoCorrente_internal
            Case TipoElencoChiamate.CHIAMATE_APERTE
                ChiaveTabella = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaChiamateAperte\Layouts", True)
            Case TipoElencoChiamate.CHIAMATE_CHIUSE
                ChiaveTabella = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaChiamateChiuse\Layouts", True)
        End Select

        If Not ChiaveTabella Is Nothing Then
            Dim Layouts() As String = ChiaveTabella.GetSubKeyNames
            ' The key is closed as soon as the subkey names are read, because only the names are
            ' needed to build the menus.
            ChiaveTabella.Close()
            If Layouts.Length > 0 Then
                MenuStripChiamateLayoutApplica.Enabled = True
                MenuStripChiamateLayoutElimina.Enabled = True

                ' Clearing before adding prevents duplicate items across repeated openings. Each
                ' item's text is the subkey name, which the click handlers read back as the layout
                ' name.
                MenuStripChiamateLayoutApplica.DropDownItems.Clear()
                For Each Layout As String In Layouts
                    Dim NuovoItem As ToolStripMenuItem = MenuStripChiamateLayoutApplica.DropDownItems.Add(Layout)
                    AddHandler NuovoItem.Click, AddressOf MenuLayoutApplica_Click
                Next

                MenuStripChiamateLayoutElimina.DropDownItems.Clear()
                For Each Layout As String In Layouts
                    Dim NuovoItem As ToolStripMenuItem = MenuStripChiamateLayoutElimina.DropDownItems.Add(Layout)
                    AddHandler NuovoItem.Click, AddressOf MenuLayoutElimina_Click
                Next

            Else
                MenuStripChiamateLayoutApplica.Enabled = False
                MenuStripChiamateLayoutElimina.Enabled = False
            End If
        Else
            MenuStripChiamateLayoutApplica.Enabled = False
            MenuStripChiamateLayoutElimina.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' The layout name comes from the clicked item's text through a late-bound access on sender.
    ''' After confirmation, visibility is read before order, and then the header is rebuilt for the
    ''' matching table.
    ''' </summary>
    Public Sub MenuLayoutApplica_Click(sender As Object, e As EventArgs)

        Dim NomeLayout As String = sender.text

        If MsgBox(My.Resources.Confermi_l_applicazione_di_questo_layout_come_predefinito, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            Select Case TipoElencoCorrente_internal
                Case TipoElencoChiamate.CHIAMATE_APERTE
                    TabellaChiamateAperteInterno.LeggiChiaveMostraColonne(NomeLayout)
                    TabellaChiamateAperteInterno.LeggiChiaveOrdineColonne(NomeLayout)
                    AggiungiTestataTabellaChiamateAperte()
                Case TipoElencoChiamate.CHIAMATE_CHIUSE
                    TabellaChiamateChiuseInterno.LeggiChiaveMostraColonne(NomeLayout)
                    TabellaChiamateChiuseInterno.LeggiChiaveOrdineColonne(NomeLayout)
                    AggiungiTestataTabellaChiamateChiuse()
            End Select
            ' The reload runs after the header rebuild so the data fills the new column set. It
            ' runs for any list type once the user confirms.
            CaricaTabellaStoricoChiamateAsincrona()
        End If

    End Sub


    ''' <summary>
    ''' DeleteSubKeyTree removes the layout's whole subkey, so both its column keys go together.
    ''' </summary>
    Public Sub MenuLayoutElimina_Click(sender As Object, e As EventArgs)

        Dim ChiaveTabella As RegistryKey = Nothing
        Dim NomeLayout As String = sender.text
        Dim ErroreEliminazione As Boolean = False

        If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_layout, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            Select Case TipoElencoCorrente_internal
                Case TipoElencoChiamate.CHIAMATE_APERTE
                    ChiaveTabella = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaChiamateAperte\Layouts", True)
                Case TipoElencoChiamate.CHIAMATE_CHIUSE
                    ChiaveTabella = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaChiamateChiuse\Layouts", True)
            End Select


            ' If the Layouts key cannot be opened, ErroreEliminazione stays False, so the success
            ' message and the submenu rebuild still run.
            If Not ChiaveTabella Is Nothing Then
                Try
                    ChiaveTabella.DeleteSubKeyTree(NomeLayout)
                Catch ex As Exception
                    ErroreEliminazione = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Finally
                    ' The Finally block closes the key whether or not the delete throws.
                    ChiaveTabella.Close()
                End Try
            End If

            If Not ErroreEliminazione Then
                MsgBox(My.Resources.Il_layout_è_stato_correttamente_eliminato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                ' Rebuilding removes the deleted name from both submenus. If it was the last
                ' layout, both submenus become disabled.
                CaricaSottomenuLayouts()
            End If

        End If

    End Sub

#End Region

End Class
