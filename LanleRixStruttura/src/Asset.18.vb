' Context-menu handlers for the asset tree, acting on the server and database recorded in the Tag
' of the selected node of Albero. Each listing handler first asks the user to confirm a possibly
' slow enumeration. It then reads the database version from the Tag and hands off to an
' enumeration routine chosen by that version. The upgrade and activation handlers first check that
' the user is sysadmin or database owner, then reopen their dialog until it reports a restart, and
' then reload the structure or raise an event. Every handler reads members of SelectedNode.Tag
' through late binding, so a node must be selected and its Tag must expose those members.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Security.Principal
Imports System.ServiceProcess
Imports System.Xml.Serialization
Imports LanleRix.DBM
Imports LanleRix.Forms
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliComuni.ElaborazioneSimboli
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRixCon.MetodiRemoti
Imports BrariDex.MetodiRemoti
Imports Microsoft.Win32

Partial Public Class Asset
	Inherits UserControl

	''' <summary>
	''' Lists local administrators by passing False to the shared enumeration routine; the handler
	''' below differs only in passing True.
	''' </summary>
	Private Sub CTMenuStripAssetAmministratoriLocaliElencoAmministratori_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetAmministratoriLocaliElencoAmministratori.Click
		If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
			Dim QuiVersDb As Version = CType(Albero.SelectedNode.Tag.VersioneDataBase, Version)
			EnumeraComponentiAmministratoriLocali350(False)
		End If
	End Sub

	Private Sub CTMenuStripAssetAmministratoriLocaliTrovaAmministratore_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetAmministratoriLocaliTrovaAmministratore.Click
		If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
			Dim QuiVersDb As Version = CType(Albero.SelectedNode.Tag.VersioneDataBase, Version)
			EnumeraComponentiAmministratoriLocali350(True)
		End If
	End Sub

	''' <summary>
	''' Same confirm-then-enumerate pattern for services, with False here and True in the next
	''' handler.
	''' </summary>
	Private Sub CTMenuStripAssetServiziElencoServizi_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetServiziElencoServizi.Click
		If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
			Dim QuiVersDb As Version = CType(Albero.SelectedNode.Tag.VersioneDataBase, Version)
			EnumeraComponentiServizi350(False)
		End If
	End Sub

	Private Sub CTMenuStripAssetServiziTrovaServizio_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetServiziTrovaServizio.Click
		If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
			Dim QuiVersDb As Version = CType(Albero.SelectedNode.Tag.VersioneDataBase, Version)
			EnumeraComponentiServizi350(True)
		End If
	End Sub

	Private Sub CTMenuStripAssetSoftwareElencoSistemiOperativi_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetSoftwareElencoSistemiOperativi.Click
		If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
			Dim QuiVersDb As Version = CType(Albero.SelectedNode.Tag.VersioneDataBase, Version)
			' Versions below 3.5.0 use the older routine, so 3.4.9 goes to
			' EnumeraSistemiOperativi250 and 3.5.0 goes to EnumeraSistemiOperativi350. A Version
			' built with only two parts, such as 3.5, has an undefined build that compares lower
			' than 3.5.0, so it also takes the older path.
			If QuiVersDb < New Version(3, 5, 0) Then
				EnumeraSistemiOperativi250()
				Return
			End If

			EnumeraSistemiOperativi350()
		End If
	End Sub

	Private Sub CTMenuStripAssetHardwareElencoSistemiHardware_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetHardwareElencoSistemiHardware.Click
		If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
			Dim QuiVersDb As Version = CType(Albero.SelectedNode.Tag.VersioneDataBase, Version)
			' Three version bands are checked in order and each returns early. Versions up to
			' 3.0.1 use the 250 routine, 3.0.2 through 3.0.3 use the 302 routine, and everything
			' else uses the 350 routine. For example, 3.0.2 goes to EnumeraSistemiHardware302 and
			' 3.1.0 goes to EnumeraSistemiHardware350.
			If QuiVersDb <= New Version(3, 0, 1) Then
				EnumeraSistemiHardware250()
				Return
			End If

			If (QuiVersDb >= New Version(3, 0, 2)) AndAlso (QuiVersDb <= New Version(3, 0, 3)) Then
				EnumeraSistemiHardware302()
				Return
			End If

			EnumeraSistemiHardware350()
		End If
	End Sub

	Private Sub CTMenuStripAssetAttivitàAggiornaDatabase_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetAttivitàAggiornaDatabase.Click
		Dim FormUpgrade As New FormUpgrade : Dim Ris As RitornoFinestra = 0
		With Albero.SelectedNode
			Dim QuiNomeServer As String = CStr(.Tag.NomeServer)
			Dim QuiNomeDatabase As String = CStr(.Tag.NomeDataBase)
			' The date is read before the upgrade runs and is passed unchanged into the reload
			' below.
			Dim QuiNonVisualizzareScadenzaLicenzaFinoAData As Date = CDate(.Tag.NonVisualizzareScadenzaLicenzaFinoAData)

			' Only sysadmins or database owners may continue; anyone else gets the error message
			' and no dialog.
			If FunzioniRentador.UtenteSysAdminODBOwner(QuiNomeServer, QuiNomeDatabase, ConnectionTimeOut_internal) Then
				' The dialog is shown again until it returns RiavviaViaRidotta or
				' RiavviaViaStandard, so any other result, such as closing it, reopens it.
				Do Until (Ris = RitornoFinestra.RiavviaViaRidotta) Or (Ris = RitornoFinestra.RiavviaViaStandard)
					Ris = FormUpgrade.ShowDialogConDati(QuiNomeServer, QuiNomeDatabase, VersioneLanleRixConsole_internal, FormatoDataBreve_internal)
				Loop

				' After the upgrade, the structure is rebuilt for the same server and database so
				' the tree reflects the changed database.
				AAA_CaricaStruttura(QuiNomeServer, QuiNomeDatabase, True, True, QuiNonVisualizzareScadenzaLicenzaFinoAData)
			Else
				MsgBox(My.Resources.Per_eseguire_questa_funzione_l_utente_deve_essere_DbOwner_oppure_deve_far_parte_del_gruppo_SysAdmin, MsgBoxStyle.Critical, My.Resources.Attenzione)
			End If
		End With
		' The dialog is disposed after the With block, so it is released whether or not the
		' permission check passed.
		FormUpgrade.Dispose()
	End Sub

	Private Sub CTMenuStripAssetAttivitàAttivaDatabase_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetAttivitàAttivaDatabase.Click
		Dim FormAttivazione As New FormAttivazione : Dim Ris As RitornoFinestra = 0
		With Albero.SelectedNode
			Dim QuiNomeServer As String = CStr(.Tag.NomeServer)
			Dim QuiNomeDatabase As String = CStr(.Tag.NomeDataBase)
			Dim QuiVersDb As Version = CType(.Tag.VersioneDataBase, Version)

			If FunzioniRentador.UtenteSysAdminODBOwner(QuiNomeServer, QuiNomeDatabase, ConnectionTimeOut_internal) Then
				' Same reopen-until-restart loop as the upgrade handler; this dialog also receives
				' the current database version.
				Do Until (Ris = RitornoFinestra.RiavviaViaRidotta) Or (Ris = RitornoFinestra.RiavviaViaStandard)
					Ris = FormAttivazione.ShowDialogConDati(QuiNomeServer, QuiNomeDatabase, QuiVersDb, VersioneLanleRixConsole_internal, FormatoDataBreve_internal)
				Loop

				' The node's date is set to today before the event is raised, so handlers of
				' AttivazioneDatabaseCompletata already see the new value.
				.Tag.NonVisualizzareScadenzaLicenzaFinoAData = Today
				RaiseEvent AttivazioneDatabaseCompletata()
			Else
				MsgBox(My.Resources.Per_eseguire_questa_funzione_l_utente_deve_essere_DbOwner_oppure_deve_far_parte_del_gruppo_SysAdmin, MsgBoxStyle.Critical, My.Resources.Attenzione)
			End If
		End With
	End Sub

	Private Sub CTMenuStripAssetProprietà_Click(sender As Object, e As EventArgs) Handles CTMenuStripAssetProprietà.Click
		NodoAlberoMostraProprietà()
	End Sub

End Class
