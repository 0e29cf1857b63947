' Handles mouse events on the hardware grid of this form. A double-click on a row opens the edit
' dialog for that row's item. Mouse-down on the grid and on a cell sets which context-menu entries
' are enabled, based on where the click landed and how many rows are selected. Dragging a column
' to a new position stores the new column order. Each override runs the base class handler first.
' The handlers share the grid's selection, the context-menu items and TabellaHardwareInterno.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliStampa
Imports LanleRix.Registry
Imports LanleRix.Forms
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports System.Net.Mail
Imports LanleRix.Struttura
Imports XC = LanleRixCon.MetodiRemoti
Imports SC = BrariDex.MetodiRemoti
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports LanleRix.ModuliComuni
Imports LanleRix.ConfigurazioneConnettore


Partial Public Class FormElencoHardwareEreditato302
    Inherits FormElencoHardwareEreditatoGenerico

#Region " Menu' contestuale "

  'menu p/s layout

  ''' <summary>
  ''' Opens the edit dialog for the item in the clicked row. Header double-clicks, where RowIndex
  ''' is -1, are ignored.
  ''' </summary>
  Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

    ' The base handler runs before this form's own work, so any generic double-click behaviour
    ' happens first, including for header clicks that this override then ignores.
    MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)

    If e.RowIndex >= 0 Then

      Dim myPuntatoreOggettoHardware As PuntatoreOggettoHardware

      ' This takes the row that was clicked and makes it the only selected one, since the edit
      ' dialog refreshes and moves from the first selected row. It assumes that every row's Tag
      ' holds a PuntatoreOggettoHardware.
      Me.GrigliaDatiVB.ClearSelection()
      Me.GrigliaDatiVB.Rows(e.RowIndex).Selected = True
      ' The Tag is assigned with no explicit cast, so the conversion from Object happens at run
      ' time, and the next line dereferences the result directly.
      myPuntatoreOggettoHardware = Me.GrigliaDatiVB.Rows(e.RowIndex).Tag
      ' Only the row's SIDHardware Guid is passed on, so the dialog works from this identifier
      ' rather than from the values shown in the row's cells.
      MostraOggettoHardware(myPuntatoreOggettoHardware.SIDHardware)

    End If

  End Sub
  ''' <summary>
  ''' Opens FormModificaHardware302 through ShowDialogConDati. It passes this form's server name,
  ''' database name, connection timeout and database version, plus the grid and the form itself,
  ''' which the dialog can use to refresh the list. The wait cursor is set on the main MDI window
  ''' kept in ModuloInizio, not on this form. It is put back only after ShowDialogConDati returns.
  ''' </summary>
  Private Sub MostraOggettoHardware(ByVal SIDHardware As Guid)
    ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
    Dim NuovoFormModificaHardware302 As New FormModificaHardware302
    NuovoFormModificaHardware302.ShowDialogConDati(Me.NomeServer, Me.NomeDataBase, ConnectionTimeOut_internal, Me.VersioneDataBase_internal, SIDHardware, Me.GrigliaDatiVB, Me)
    ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
  End Sub

  ''' <summary>
  ''' Runs on any mouse-down inside the grid, not only on cells. When no child control sits under
  ''' the pointer, it switches the context menu to the state that has no item selected.
  ''' </summary>
  Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

    Dim mySP As New SP(ConnectionTimeOut_internal)

    ' e.X and e.Y are in the grid's client coordinates, which are the coordinates GetChildAtPoint
    ' expects.
    Dim ThePoint As Point
    ThePoint.X = e.X
    ThePoint.Y = e.Y

    ' GetChildAtPoint reports child controls such as scrollbars or an active editing control, not
    ' cells. A click on an ordinary cell therefore also gives Nothing and reaches this branch. A
    ' click on a scrollbar leaves the menu as it was.
    If Me.GrigliaDatiVB.GetChildAtPoint(ThePoint) Is Nothing Then

      Me.MenuStripHardwareProprietà.Enabled = False

      Me.MenuStripHardwareTrova.Enabled = False

      Me.MenuStripHardwareTrovaAccessori.Enabled = False
      Me.MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Enabled = False
      Me.MenuStripHardwareTrovaAccessoriOvunque.Enabled = False

      Me.MenuStripHardwareControlloRemoto.Enabled = False
      Me.MenuStripHardwareControlloRemotoTelnet.Enabled = False
      Me.MenuStripHardwareControlloRemotoHTTP.Enabled = False
      Me.MenuStripHardwareControlloRemotoHTTPS.Enabled = False
      Me.MenuStripHardwareControlloRemotoFTP.Enabled = False
      Me.MenuStripHardwareControlloRemotoPING.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione01.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione02.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione03.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione04.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione05.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione06.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione07.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione08.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione09.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione10.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione11.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione12.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione13.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione14.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione15.Enabled = False

      Me.MenuStripHardwareEsporta.Enabled = False
      Me.MenuStripHardwareEsportaOggetto.Enabled = False
      Me.MenuStripHardwareEsportaOggettoSalva.Enabled = False
      Me.MenuStripHardwareEsportaOggettoInviaA.Enabled = False
      Me.MenuStripHardwareEsportaQuery.Enabled = False
      Me.MenuStripHardwareEsportaQuerySalva.Enabled = False
      Me.MenuStripHardwareEsportaQueryInviaA.Enabled = False

      ' Refresh, the column chooser and the layout entries are set to enabled in every branch of
      ' both mouse handlers, so they never depend on the selection.
      Me.MenuStripHardwareAggiorna.Enabled = True

      Me.MenuStripHardwareColonne.Enabled = True

      Me.MenuStripHardwareLayout.Enabled = True
      Me.MenuStripHardwareLayoutSalva.Enabled = True
      Me.MenuStripHardwareLayoutApplica.Enabled = True
      Me.MenuStripHardwareLayoutElimina.Enabled = True

      Me.MenuStripHardwareTrasferisci.Enabled = False
      Me.MenuStripHardwareScarica.Enabled = False

      Me.MenuStripHardwareListaTrasferimenti.Enabled = False

      Me.MenuStripHardwareApriChiamata.Enabled = False

      Me.MenuStripHardwareElimina.Enabled = False

    End If

  End Sub

  ''' <summary>
  ''' Keeps the selection and the context menu in step for a click on a cell. A right-click on a row
  ''' that is not already selected replaces the selection with that row. A right-click on a row that
  ''' is already selected keeps the whole multi-selection, so the menu then acts on all of those
  ''' rows. The menu state is then chosen by the number of selected rows. A header click, where
  ''' RowIndex is -1, leaves the selection alone and gets the no-selection menu.
  ''' </summary>
  Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

    MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)

    If e.RowIndex >= 0 Then

      If e.Button = Windows.Forms.MouseButtons.Right Then

        ' The test uses exact equality with Keys.Control. Ctrl alone adds the clicked row to the
        ' current selection. Ctrl together with Shift or Alt does not count as Ctrl, so the old
        ' selection is cleared. Example: rows 2 and 5 are selected and Ctrl is held while row 7 is
        ' right-clicked; nothing is cleared, and the count becomes 3.
        If (Not Me.GrigliaDatiVB.Rows(e.RowIndex).Selected) AndAlso (Control.ModifierKeys <> Keys.Control) Then

          ' Deselects every row one by one, so that after the next line only the clicked row stays
          ' selected.
          For i As Integer = 0 To Me.GrigliaDatiVB.Rows.Count - 1

            Me.GrigliaDatiVB.Rows(i).Selected = False

          Next

        End If

        ' This runs for every right-click on a row, so the clicked row is always part of the
        ' selection the menu will act on. Left clicks skip this block and keep whatever selection
        ' the grid itself makes.
        Me.GrigliaDatiVB.Rows(e.RowIndex).Selected = True

      End If

      Dim myPuntatoreOggettoHardware As PuntatoreOggettoHardware
      myPuntatoreOggettoHardware = Me.GrigliaDatiVB.Rows(e.RowIndex).Tag

      ' The count is read after the right-click adjustment above, so it already includes the
      ' clicked row.
      Dim OggettoSelezionato As Integer = Me.GrigliaDatiVB.SelectedRows.Count
      ' With exactly one selected row, every item-specific entry is enabled, including properties,
      ' find, remote control, export, transfer, the transfer list, open call and delete.
      If OggettoSelezionato = 1 Then
        Me.MenuStripHardwareProprietà.Enabled = True
        Me.MenuStripHardwareTrova.Enabled = True
        Me.MenuStripHardwareTrovaAccessori.Enabled = True
        Me.MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Enabled = True
        Me.MenuStripHardwareTrovaAccessoriOvunque.Enabled = True

        Me.MenuStripHardwareControlloRemoto.Enabled = True
        Me.MenuStripHardwareControlloRemotoTelnet.Enabled = True
        Me.MenuStripHardwareControlloRemotoHTTP.Enabled = True
        Me.MenuStripHardwareControlloRemotoHTTPS.Enabled = True
        Me.MenuStripHardwareControlloRemotoFTP.Enabled = True
        Me.MenuStripHardwareControlloRemotoPING.Enabled = True
        Me.MenuStripHardwareControlloRemotoConnessione01.Enabled = True
        Me.MenuStripHardwareControlloRemotoConnessione02.Enabled = True
        Me.MenuStripHardwareControlloRemotoConnessione03.Enabled = True
        Me.MenuStripHardwareControlloRemotoConnessione04.Enabled = True
        Me.MenuStripHardwareControlloRemotoConnessione05.Enabled = True
        Me.MenuStripHardwareControlloRemotoConnessione06.Enabled = True
        Me.MenuStripHardwareControlloRemotoConnessione07.Enabled = True
        Me.MenuStripHardwareControlloRemotoConnessione08.Enabled = True
        Me.MenuStripHardwareControlloRemotoConnessione09.Enabled = True
        Me.MenuStripHardwareControlloRemotoConnessione10.Enabled = True
        Me.MenuStripHardwareControlloRemotoConnessione11.Enabled = True
        Me.MenuStripHardwareControlloRemotoConnessione12.Enabled = True
        Me.MenuStripHardwareControlloRemotoConnessione13.Enabled = True
        Me.MenuStripHardwareControlloRemotoConnessione14.Enabled = True
        Me.MenuStripHardwareControlloRemotoConnessione15.Enabled = True

        Me.MenuStripHardwareEsporta.Enabled = True
        Me.MenuStripHardwareEsportaOggetto.Enabled = True
        Me.MenuStripHardwareEsportaOggettoSalva.Enabled = True
        Me.MenuStripHardwareEsportaOggettoInviaA.Enabled = True
        Me.MenuStripHardwareEsportaQuery.Enabled = True
        Me.MenuStripHardwareEsportaQuerySalva.Enabled = True
        Me.MenuStripHardwareEsportaQueryInviaA.Enabled = True

        Me.MenuStripHardwareAggiorna.Enabled = True

        Me.MenuStripHardwareColonne.Enabled = True

        Me.MenuStripHardwareLayout.Enabled = True
        Me.MenuStripHardwareLayoutSalva.Enabled = True
        Me.MenuStripHardwareLayoutApplica.Enabled = True
        Me.MenuStripHardwareLayoutElimina.Enabled = True

        Me.MenuStripHardwareTrasferisci.Enabled = True
        Me.MenuStripHardwareScarica.Enabled = True

        Me.MenuStripHardwareListaTrasferimenti.Enabled = True

        Me.MenuStripHardwareApriChiamata.Enabled = True

        Me.MenuStripHardwareElimina.Enabled = True

      Else
        ' This branch handles zero selected rows or several. The single-item entries are disabled
        ' in both cases, because they work on just one item.
        Me.MenuStripHardwareProprietà.Enabled = False
        Me.MenuStripHardwareTrova.Enabled = False
        Me.MenuStripHardwareTrovaAccessori.Enabled = False
        Me.MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Enabled = False
        Me.MenuStripHardwareTrovaAccessoriOvunque.Enabled = False

        Me.MenuStripHardwareControlloRemoto.Enabled = False
        Me.MenuStripHardwareControlloRemotoTelnet.Enabled = False
        Me.MenuStripHardwareControlloRemotoHTTP.Enabled = False
        Me.MenuStripHardwareControlloRemotoHTTPS.Enabled = False
        Me.MenuStripHardwareControlloRemotoFTP.Enabled = False
        Me.MenuStripHardwareControlloRemotoPING.Enabled = False
        Me.MenuStripHardwareControlloRemotoConnessione01.Enabled = False
        Me.MenuStripHardwareControlloRemotoConnessione02.Enabled = False
        Me.MenuStripHardwareControlloRemotoConnessione03.Enabled = False
        Me.MenuStripHardwareControlloRemotoConnessione04.Enabled = False
        Me.MenuStripHardwareControlloRemotoConnessione05.Enabled = False
        Me.MenuStripHardwareControlloRemotoConnessione06.Enabled = False
        Me.MenuStripHardwareControlloRemotoConnessione07.Enabled = False
        Me.MenuStripHardwareControlloRemotoConnessione08.Enabled = False
        Me.MenuStripHardwareControlloRemotoConnessione09.Enabled = False
        Me.MenuStripHardwareControlloRemotoConnessione10.Enabled = False
        Me.MenuStripHardwareControlloRemotoConnessione11.Enabled = False
        Me.MenuStripHardwareControlloRemotoConnessione12.Enabled = False
        Me.MenuStripHardwareControlloRemotoConnessione13.Enabled = False
        Me.MenuStripHardwareControlloRemotoConnessione14.Enabled = False
        Me.MenuStripHardwareControlloRemotoConnessione15.Enabled = False

        Me.MenuStripHardwareEsporta.Enabled = False
        Me.MenuStripHardwareEsportaOggetto.Enabled = False
        Me.MenuStripHardwareEsportaOggettoSalva.Enabled = False
        Me.MenuStripHardwareEsportaOggettoInviaA.Enabled = False
        Me.MenuStripHardwareEsportaQuery.Enabled = False
        Me.MenuStripHardwareEsportaQuerySalva.Enabled = False
        Me.MenuStripHardwareEsportaQueryInviaA.Enabled = False

        Me.MenuStripHardwareAggiorna.Enabled = True

        Me.MenuStripHardwareColonne.Enabled = True

        Me.MenuStripHardwareLayout.Enabled = True
        Me.MenuStripHardwareLayoutSalva.Enabled = True
        Me.MenuStripHardwareLayoutApplica.Enabled = True
        Me.MenuStripHardwareLayoutElimina.Enabled = True

        ' Transfer, unload and open call stay available only for a true multi-selection. Example:
        ' 3 selected rows gives True; 0 selected rows gives False, even though both cases reach
        ' this Else branch.
        Me.MenuStripHardwareTrasferisci.Enabled = (Me.GrigliaDatiVB.SelectedRows.Count > 1)
        Me.MenuStripHardwareScarica.Enabled = (Me.GrigliaDatiVB.SelectedRows.Count > 1)

        ' The transfer list and delete are enabled only when exactly one row is selected. They are
        ' never enabled for a multi-selection.
        Me.MenuStripHardwareListaTrasferimenti.Enabled = False

        Me.MenuStripHardwareApriChiamata.Enabled = (Me.GrigliaDatiVB.SelectedRows.Count > 1)

        Me.MenuStripHardwareElimina.Enabled = False

      End If

    Else

      ' Reached for clicks on the column header, where RowIndex is -1. The menu gets the
      ' no-selection state, except that it does not use the multi-row rule, even if several rows
      ' are still selected.
      Me.MenuStripHardwareProprietà.Enabled = False
      Me.MenuStripHardwareTrova.Enabled = False
      Me.MenuStripHardwareTrovaAccessori.Enabled = False
      Me.MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Enabled = False
      Me.MenuStripHardwareTrovaAccessoriOvunque.Enabled = False

      Me.MenuStripHardwareControlloRemoto.Enabled = False
      Me.MenuStripHardwareControlloRemotoTelnet.Enabled = False
      Me.MenuStripHardwareControlloRemotoHTTP.Enabled = False
      Me.MenuStripHardwareControlloRemotoHTTPS.Enabled = False
      Me.MenuStripHardwareControlloRemotoFTP.Enabled = False
      Me.MenuStripHardwareControlloRemotoPING.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione01.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione02.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione03.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione04.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione05.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione06.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione07.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione08.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione09.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione10.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione11.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione12.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione13.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione14.Enabled = False
      Me.MenuStripHardwareControlloRemotoConnessione15.Enabled = False

      Me.MenuStripHardwareEsporta.Enabled = False
      Me.MenuStripHardwareEsportaOggetto.Enabled = False
      Me.MenuStripHardwareEsportaOggettoSalva.Enabled = False
      Me.MenuStripHardwareEsportaOggettoInviaA.Enabled = False
      Me.MenuStripHardwareEsportaQuery.Enabled = False
      Me.MenuStripHardwareEsportaQuerySalva.Enabled = False
      Me.MenuStripHardwareEsportaQueryInviaA.Enabled = False

      Me.MenuStripHardwareAggiorna.Enabled = True

      Me.MenuStripHardwareColonne.Enabled = True

      Me.MenuStripHardwareLayout.Enabled = True
      Me.MenuStripHardwareLayoutSalva.Enabled = True
      Me.MenuStripHardwareLayoutApplica.Enabled = True
      Me.MenuStripHardwareLayoutElimina.Enabled = True

      Me.MenuStripHardwareTrasferisci.Enabled = False
      Me.MenuStripHardwareScarica.Enabled = False

      Me.MenuStripHardwareListaTrasferimenti.Enabled = False

      Me.MenuStripHardwareApriChiamata.Enabled = False

      Me.MenuStripHardwareElimina.Enabled = False
    End If
  End Sub

  ''' <summary>
  ''' Runs after a column is dragged to a new position. The loop records the display index of every
  ''' column, not just the column in e. Moving one column shifts the others: moving the column at
  ''' display index 4 to index 1 pushes the columns that were at 1, 2 and 3 to 2, 3 and 4.
  ''' </summary>
  Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)

    MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)

    For indice As Integer = 0 To Me.GrigliaDatiVB.Columns.Count - 1
      ' Each column is matched by its Name, not by its position in the Columns collection, so the
      ' stored order does not depend on the order in which columns were added.
      TabellaHardwareInterno.ImpostaOrdineColonnaPerNome(Me.GrigliaDatiVB.Columns(indice).Name, Me.GrigliaDatiVB.Columns(indice).DisplayIndex)
    Next
    ' The column order is written once, after all positions have been updated in
    ' TabellaHardwareInterno. Writing it inside the loop would save a half-updated order.
    TabellaHardwareInterno.ScriviChiaveOrdineColonne("")

  End Sub

#End Region


End Class
