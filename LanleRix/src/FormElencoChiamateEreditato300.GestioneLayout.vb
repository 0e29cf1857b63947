' Manages named column layouts for the calls list, stored as subkeys under a per-table Layouts key
' in the current user's registry. Saving asks for a name, then has the open-calls or closed-calls
' table write its column visibility and order under that name. Each time the context menu opens,
' the existing subkeys are listed as items in the Apply and Delete submenus. An Apply item reads
' that layout back into the table, rebuilds the header and reloads the data. A Delete item removes
' the subkey and rebuilds the submenus. Every action branches on TipoElencoCorrente_internal, so
' only the open and closed list types are affected.
Option Explicit On
Option Infer Off

Imports LanleRix.Chiamate
Imports LanleRix.ConnettoreEsterno.Parametri
Imports LanleRix.Interfaccia.Tabella
Imports LanleRix.Libreria
Imports LanleRix.Esterno.MetodiRemoti
Imports System.ComponentModel
Imports LanleRix.Libreria.NotificheUnity
Imports LanleRix.Libreria.AccessoDatiEF
Imports LanleRix.SistemaDiEvasione.Configurazione.Regole

Partial Public Class FormElencoChiamateEreditato300
    Inherits LanleRix.FormElencoChiamateEreditatoGenerico

    Private Sub MenuStripChiamateLayoutSalva_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateLayoutSalva.Click
        Dim NuovoNomeLayout As String
        Dim Risposta As MsgBoxResult
        Dim FormSalvataggioNomeLayout As FormInserimentoNomeLayout
        FormSalvataggioNomeLayout = New FormInserimentoNomeLayout
        NuovoNomeLayout = ""             'inizializzazioni necessarie per la procedura di overload
        ' Nothing happens when the name dialog is cancelled. After OK, the layout goes to the
        ' table that matches the current list type, and any other list type falls through the
        ' Select without saving.
        If FormSalvataggioNomeLayout.ShowDialogConDati(NuovoNomeLayout) = Windows.Forms.DialogResult.OK Then
            Select Case TipoElencoCorrente_internal
                Case TipoElencoChiamate.CHIAMATE_APERTE
                    ' An existing name is overwritten only if the user answers Yes. A new name
                    ' counts as already confirmed, so both paths meet at the same Yes test.
                    If TabellaChiamateAperte_internal.LayoutGiàPresente(NuovoNomeLayout) Then
                        Risposta = CType(MsgBox(My.Resources.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione), MsgBoxResult)
                    Else
                        Risposta = MsgBoxResult.Yes
                    End If
                    If Risposta = MsgBoxResult.Yes Then
                        ' Visibility and column order are written under the same name, so applying
                        ' the layout later reads back both halves of it.
                        TabellaChiamateAperte_internal.ScriviChiaveMostraColonne(NuovoNomeLayout)
                        TabellaChiamateAperte_internal.ScriviChiaveOrdineColonne(NuovoNomeLayout)
                        MsgBox(My.Resources.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Resources.Attenzione)
                    End If
                Case TipoElencoChiamate.CHIAMATE_CHIUSE
                    ' Same flow as the open-calls case, run against the closed-calls table.
                    If TabellaChiamateChiuse_internal.LayoutGiàPresente(NuovoNomeLayout) Then
                        Risposta = CType(MsgBox(My.Resources.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione), MsgBoxResult)
                    Else
                        Risposta = MsgBoxResult.Yes
                    End If
                    If Risposta = MsgBoxResult.Yes Then
                        TabellaChiamateChiuse_internal.ScriviChiaveMostraColonne(NuovoNomeLayout)
                        TabellaChiamateChiuse_internal.ScriviChiaveOrdineColonne(NuovoNomeLayout)
                        MsgBox(My.Resources.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Resources.Attenzione)
                    End If
            End Select

        End If
    End Sub
    ''' <summary>
    ''' Rebuilding on every opening keeps the submenus in step with layouts saved or deleted since
    ''' the menu last opened.
    ''' </summary>
    Private Sub ContextMenuStripChiamate_Opening(sender As Object, e As CancelEventArgs) Handles ContextMenuStripChiamate.Opening
        CaricaSottomenuLayouts()
    End Sub
    Public Overrides Sub CaricaSottomenuLayouts()
        Dim TipoTabella As Microsoft.Win32.RegistryKey
        ' For any list type other than these two, TipoTabella keeps its default Nothing, and both
        ' submenus end up disabled.
        Select Case TipoElencoCorrente_internal
            Case TipoElencoChiamate.CHIAMATE_APERTE
                TipoTabella = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\LogiXtica\Tabelle\TabellaChiamateAperte\Layouts", True)
            Case TipoElencoChiamate.CHIAMATE_CHIUSE
                TipoTabella = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\LogiXtica\Tabelle\TabellaChiamateChiuse\Layouts", True)
        End Select
        If TipoTabella IsNot Nothing Then
            Dim NomiLayout() As String
            ' Each subkey name is one layout name; the key is closed as soon as the names are
            ' copied out.
            NomiLayout = TipoTabella.GetSubKeyNames
            TipoTabella.Close()
            If NomiLayout.Length > 0 Then
                MenuStripChiamateLayoutApplica.Enabled = True
                MenuStripChiamateLayoutElimina.Enabled = True
                ' Clearing before re-adding stops items piling up across repeated openings. Each
                ' item's text is the layout name that the click handlers later read back from
                ' sender.
                MenuStripChiamateLayoutApplica.DropDownItems.Clear()
                For Each NomeLayout As String In NomiLayout
                    AddHandler CType(MenuStripChiamateLayoutApplica.DropDownItems.Add(NomeLayout), ToolStripMenuItem).Click, AddressOf MenuLayoutApplica_Click
                Next
                MenuStripChiamateLayoutElimina.DropDownItems.Clear()
                For Each NomeLayout As String In NomiLayout
                    AddHandler CType(MenuStripChiamateLayoutElimina.DropDownItems.Add(NomeLayout), ToolStripMenuItem).Click, AddressOf MenuLayoutElimina_Click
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
    Public Sub MenuLayoutApplica_Click(sender As Object, e As EventArgs)
        Dim NomeLayoutSelezionato As String
        Dim Risposta As MsgBoxResult
        Risposta = MsgBoxResult.No
        ' sender is the clicked submenu item, and its text is the registry subkey name added by
        ' CaricaSottomenuLayouts.
        NomeLayoutSelezionato = CType(sender.text, String)
        Risposta = CType(MsgBox(My.Resources.Resources.Confermi_l_applicazione_di_questo_layout_come_predefinito, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione), MsgBoxResult)
        If Risposta = MsgBoxResult.Yes Then
            Select Case TipoElencoCorrente_internal
                Case TipoElencoChiamate.CHIAMATE_APERTE
                    ' Column visibility and order are loaded into the table before the header is
                    ' rebuilt, so the new header reflects the chosen layout.
                    TabellaChiamateAperte_internal.LeggiChiaveMostraColonne(NomeLayoutSelezionato)
                    TabellaChiamateAperte_internal.LeggiChiaveOrdineColonne(NomeLayoutSelezionato)
                    AggiungiTestataTabellaChiamateAperte()
                Case TipoElencoChiamate.CHIAMATE_CHIUSE
                    TabellaChiamateChiuse_internal.LeggiChiaveMostraColonne(NomeLayoutSelezionato)
                    TabellaChiamateChiuse_internal.LeggiChiaveOrdineColonne(NomeLayoutSelezionato)
                    AggiungiTestataTabellaChiamateChiuse()
            End Select
            ' The data reload runs after the header rebuild for either list type.
            CaricaTabellaStoricoChiamateAsincrona()
        End If
    End Sub
    Public Sub MenuLayoutElimina_Click(sender As Object, e As EventArgs)
        Dim NomeLayoutSelezionato As String
        Dim Risposta As MsgBoxResult
        Dim TipoTabella As Microsoft.Win32.RegistryKey
        Dim ErroreEliminazioneLayout As Boolean = False
        NomeLayoutSelezionato = CType(sender.text, String)
        Risposta = CType(MsgBox(My.Resources.Resources.Confermi_l_eliminazione_di_questo_layout, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione), MsgBoxResult)
        If Risposta = MsgBoxResult.Yes Then
            Select Case TipoElencoCorrente_internal
                Case TipoElencoChiamate.CHIAMATE_APERTE
                    TipoTabella = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\LogiXtica\Tabelle\TabellaChiamateAperte\Layouts", True)
                Case TipoElencoChiamate.CHIAMATE_CHIUSE
                    TipoTabella = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\LogiXtica\Tabelle\TabellaChiamateChiuse\Layouts", True)
            End Select
            If TipoTabella IsNot Nothing Then
                Try
                    ' DeleteSubKeyTree removes the layout key together with any keys beneath it. A
                    ' failure is reported and sets the error flag so no success message follows,
                    ' and the key is closed either way.
                    TipoTabella.DeleteSubKeyTree(NomeLayoutSelezionato)
                Catch ex As Exception
                    ErroreEliminazioneLayout = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
                Finally
                    TipoTabella.Close()
                End Try
            End If
            If Not ErroreEliminazioneLayout Then
                MsgBox(My.Resources.Resources.Il_layout_è_stato_correttamente_eliminato, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
                ' Rebuilding the submenus drops the deleted name from both the Apply and Delete
                ' lists.
                CaricaSottomenuLayouts()
            End If
        End If
    End Sub
End Class
