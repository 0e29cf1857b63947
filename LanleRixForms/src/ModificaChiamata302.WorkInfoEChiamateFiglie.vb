' Handles the buttons of the call-editing control that open related dialogs: child calls,
' workstation properties and work info entries. Every handler passes the control's connection
' settings (server, database, timeout, database version) and the call key to a modal dialog. That
' key is the organisation GUID, the reference year and the call number. Once the dialog closes,
' the handler reloads the affected part of the UI, such as the controls, the tree node or the work
' info grid. Work info rows carry their OggettoWorkInfo302 in the row Tag, and the delete and
' properties handlers read the selected entry's key from there.
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Imports LanleRix.IconeHardware

Partial Public Class ModificaChiamata302

  Inherits System.Windows.Forms.UserControl

  '******************************************************************************************************
  '******************************************************************************************************

  '*** Chiave Unica di definizione della Chiamata

  '******************************************************************************************************

  'Chiave Unica di definizione dell'Hardware

  '*** Nodo di selezione
  '******************************************************************************************************

  '*****************************
  Public ReadOnly Property SIDHardware() As System.Guid
    Get
      ' Read-only, so the hardware key can only change through the backing field inside the class.
      SIDHardware = SIDHardware_internal
    End Get
  End Property

#Region "Delegate"

  ''' <summary>
  ''' The three arguments form the key that identifies a call throughout this control: organisation,
  ''' reference year and call number.
  ''' </summary>
  Public Delegate Sub SpostamentoSuAltraChiamataDaGenealogiaChiamateEventHandler(ByVal SIDOrganizzazione As System.Guid, ByVal NuovoAnnoRiferimento As Short, ByVal NuovoNumeroChiamata As Integer)

  Public Delegate Sub ValoriDaModificareEventHandler()
  Public Delegate Sub ValoriGiàModificatiEventHandler()

#End Region

#Region "Controlli"

  Private Sub GridServiziAccessori_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridServiziAccessori.CellContentClick
  End Sub

#End Region
#Region "Link a Chiamate Figlie"

  Private Sub ButtonApriChiamataFiglia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApriChiamataFiglia.Click

    ' The dialog is modal, so the CaricaControlli call below runs only after it closes, and always
    ' does, whatever the user chose.
    Dim Chiamata As New FormApriChiamataFiglia

    Chiamata.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, FormatoDataOraLunga_internal)

    'Carico i controlli - qui perchè se ho creato una chiamata figlia perchè in NO SLA, la griglia in mainform potrebbe non venire aggiornata
    CaricaControlli()

  End Sub

#End Region
  '*****************************

#Region "Proprietà Postazione"
  Private Sub ButtonProprietàPostazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonProprietàPostazione.Click

    Dim ProprietàPostazione As New FormSchedaPostazione302
    Dim RetVal As Boolean

    'Carica le proprietà della postazione
    RetVal = ProprietàPostazione.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione)
    If RetVal Then
      'aggionro la treeview nel mainform
      Me.NodoAlberoPostazione.Text = ProprietàPostazione.DescrizionePostazione
      ' Contenitore picks between the plain and the container workstation icon. Both ImageIndex
      ' and SelectedImageIndex are set so the icon stays the same when the node is selected. A key
      ' missing from the image list gives index -1.
      If Not ProprietàPostazione.Contenitore Then
        NodoAlberoPostazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
        NodoAlberoPostazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
      Else
        NodoAlberoPostazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
        NodoAlberoPostazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
      End If
    End If

  End Sub

#End Region

#Region "Impatto Business"

  Private Sub ImageComboTipiFlag1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag1.Load
  End Sub

#End Region

#Region "WorkInfo"

  Private Sub ButtonAggiungiWorkInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiungiWorkInfo.Click

    Dim FormAggiungiWI As New FormProprietàWorkInfo302

    ' Passes Nothing as the last argument, unlike the other handlers, which identify an existing
    ' entry through its DataCreazione.
    Call FormAggiungiWI.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, Nothing)
    ' The list is reloaded however the dialog was closed. The delete button is then enabled only
    ' if at least one row exists, so it is disabled when the call has no work info.
    Call ElencoWorkInfoChiamata302.CaricaListaWorkInfoInChiamata(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, FormatoDataOraBreve_internal)
    If ElencoWorkInfoChiamata302.GrigliaDati.Rows.Count < 1 Then
      ButtonEliminaWorkInfo.Enabled = False
    Else
      ButtonEliminaWorkInfo.Enabled = True
    End If
  End Sub

  Private Sub ButtonEliminaWorkInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEliminaWorkInfo.Click

    ' The row count is checked first because CurrentRow and its Tag are used only when the grid
    ' has rows.
    If ElencoWorkInfoChiamata302.GrigliaDati.Rows.Count > 0 Then
      If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_oggetto, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
        Dim WI As OggettoWorkInfo302
        WI = ElencoWorkInfoChiamata302.GrigliaDati.CurrentRow.Tag
        ' A work info entry is identified by the call key plus its DataCreazione value, all read
        ' from the selected row's object rather than from the control's own fields.
        LogiXSP_internal.SPWorkInfoEliminaDaChiamata(NomeServer_internal, NomeDataBase_internal, WI.SIDOrganizzazione, WI.AnnoRiferimento, WI.NumeroChiamata, WI.DataCreazione)
        ' ErroreProcedura is read after the call, and the grid is reloaded only on success; on
        ' failure the list stays as it was and DescrizioneErrore is shown.
        If Not LogiXSP_internal.ErroreProcedura Then
          MsgBox(My.Resources.L_oggetto_è_stato_eliminato_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
          Call ElencoWorkInfoChiamata302.CaricaListaWorkInfoInChiamata(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, WI.SIDOrganizzazione, WI.AnnoRiferimento, WI.NumeroChiamata, FormatoDataOraBreve_internal)
        Else
          MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
      End If
    Else
      MsgBox(My.Resources.Non_ci_sono_workinfo_da_eliminare, MsgBoxStyle.Critical, My.Resources.Attenzione)
    End If

  End Sub

  Private Sub ButtonProprietàWorkInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonProprietàWorkInfo.Click

    If ElencoWorkInfoChiamata302.GrigliaDati.Rows.Count > 0 Then
      Dim WI As OggettoWorkInfo302
      WI = ElencoWorkInfoChiamata302.GrigliaDati.CurrentRow.Tag
      ' Shows the selected entry using the control's call key and the row's DataCreazione.
      ElencoWorkInfoChiamata302.VisualizzaWorkInfoInChiamata(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, WI.DataCreazione)
    Else
      MsgBox(My.Resources.Non_ci_sono_workinfo_da_eliminare, MsgBoxStyle.Critical, My.Resources.Attenzione)
    End If
  End Sub


#End Region

End Class
