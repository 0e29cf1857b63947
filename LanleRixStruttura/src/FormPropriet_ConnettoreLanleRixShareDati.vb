' A modal dialog for entering or browsing to a data-share path and asking a remote connector
' service, over .NET Remoting TCP, to add or modify that share, optionally as the default. The
' caller uses ShowDialogConDati, which fills the controls, blocks while the form is shown, then
' copies the internal share string and default flag back by reference and returns the result code.
' The OK or Cancel handlers set that result code. An empty incoming share string means add; a
' non-empty one names the share to modify. Each remote operation first tries the "20" method that
' carries the default flag and, if that throws, falls back to the older method without the flag.
Imports LanleRixCon.MetodiRemoti.Metodi
Imports LanleRixCon.MetodiRemoti
Public Class FormProprietàConnettoreLanleRixShareDati

	Private NomeServerSQL As String
	Private NomeDataBase As String
	Private NomeServerConnettore As String
	Private ConnectionTimeOut As Short
	Private PortaTCP As Integer
	Private StringaDataShareInterno As String
	''' <summary>
	''' Starts False and is not seeded from the caller's flag. It changes only when OK reaches the
	''' remote call, so after Cancel the caller gets False back.
	''' </summary>
	Private SwDefaultDataShareInterno As Boolean = False
	''' <summary>
	''' Result handed back by ShowDialogConDati. Only the OK remote calls and Cancel assign it;
	''' otherwise it keeps its previous value.
	''' </summary>
	Private ValoreRitorno As ReturnGestioneDataShare
	Private SwValoriModificati As Boolean = False

	''' <summary>
	''' Porta must be numeric, because CInt throws otherwise; for example, "8085" becomes 8085.
	''' </summary>
	Public Function ShowDialogConDati(ByRef StringaDataShare As String, ByRef SwDefaultDataShare As Boolean, ByVal ServerSQL As String, _
																 ByVal DataBase As String, ByVal ConnTimeOut As Short, _
																 ByVal ServerConnettore As String, ByVal Porta As String) As ReturnGestioneDataShare
		NomeServerSQL = ServerSQL
		NomeDataBase = DataBase
		NomeServerConnettore = ServerConnettore
		PortaTCP = CInt(Porta)
		' Holds the original share. It decides add versus modify in ButtonOK_Click and is replaced
		' by the trimmed text only after a successful remote call.
		StringaDataShareInterno = StringaDataShare
		TextBoxDataShare.Text = StringaDataShareInterno
		' If the share is already the default, the checkbox is locked checked, so this dialog
		' cannot clear the default.
		If SwDefaultDataShare = True Then
			CheckBoxDefaultDataShare.Checked = True
			CheckBoxDefaultDataShare.Enabled = False
		Else
			CheckBoxDefaultDataShare.Checked = False
		End If
		' Blocks until the form closes; only then are the by-reference values written back.
		ShowDialog()
		StringaDataShare = StringaDataShareInterno
		SwDefaultDataShare = SwDefaultDataShareInterno
		Return ValoreRitorno
	End Function

	Private Sub FormConnettoreLanleRixProprietàShareDati_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		Dim i As Integer

		GlobalizzaControlli()

		LabelDataShare.BackColor = SystemColors.Control

		'Seleziona il focus sulla prima Textbox
		i = 0
		TextBoxDataShare.TabIndex = i
		i += 1
		ButtonSfoglia.TabIndex = i

		i += 1
		ButtonApri.TabIndex = i

		i += 1
		ButtonOK.TabIndex = i

		i += 1
		ButtonAnnulla.TabIndex = i

	End Sub

	Public Sub GlobalizzaControlli()

		Me.Text = My.Resources.Condivisione_dati
		LabelDataShare.Text = My.Resources.Condivisione_dati
		CheckBoxDefaultDataShare.Text = My.Resources.Predefinita
		ButtonApri.Text = My.Resources.Apri
		ButtonOK.Text = My.Resources.OK
		ButtonAnnulla.Text = My.Resources.Annulla

	End Sub

	Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

		Dim NomeConnettoreEsiste As Boolean = False
		Dim RemotingObjMetodi As New Metodi
		Dim ServerUrlMetodi As String = ""
		Dim SwErrore As Boolean = False

		If Trim(TextBoxDataShare.Text) <> "" Then

			ServerUrlMetodi = "tcp://" & NomeServerConnettore & ":" & CStr(PortaTCP) & "/Metodi"
			RemotingObjMetodi = CType(Activator.GetObject(RemotingObjMetodi.GetType(), ServerUrlMetodi), Metodi)
			If RemotingObjMetodi Is Nothing Then
				MsgBox(My.Resources.Server_non_trovato_o_console_del_servizio_non_disponibile, _
							 MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical, My.Resources.Attenzione)
				Exit Sub
			End If

			SwDefaultDataShareInterno = CheckBoxDefaultDataShare.Checked

			' An empty original string means add mode; otherwise the original value is renamed or
			' changed to the new text.
			If StringaDataShareInterno = "" Then
				'Aggiunta
				Try
					ValoreRitorno = RemotingObjMetodi.AggiungiDataShare20(Trim(TextBoxDataShare.Text), SwDefaultDataShareInterno)
				Catch ex As Exception
					SwErrore = True
				End Try
				' The older method takes no default flag, so the checkbox state is not sent on
				' this path. If it also throws, NomeConnettoreEsiste becomes True, which here
				' means both calls failed to communicate.
				If SwErrore = True Then
					Try
						ValoreRitorno = RemotingObjMetodi.AggiungiDataShare(Trim(TextBoxDataShare.Text))
					Catch ex As Exception
						NomeConnettoreEsiste = True
					End Try
				End If
			Else
				'Modifica
				Try
					ValoreRitorno = RemotingObjMetodi.ModificaDataShare20(StringaDataShareInterno, Trim(TextBoxDataShare.Text), SwDefaultDataShareInterno)
				Catch ex As Exception
					SwErrore = True
				End Try
				If SwErrore = True Then
					Try
						ValoreRitorno = RemotingObjMetodi.ModificaDataShare(StringaDataShareInterno, Trim(TextBoxDataShare.Text))
					Catch ex As Exception
						NomeConnettoreEsiste = True
					End Try
				End If
			End If

			' Reached only when one of the remote calls returned a code.
			If NomeConnettoreEsiste = False Then
				Select Case ValoreRitorno
					Case ReturnGestioneDataShare.VALORE_DATASHARE_NON_PRESENTE, ReturnGestioneDataShare.VALORE_DATASHARE_NON_PRESENTE
						Exit Sub
					' On success the internal string takes the trimmed text and the form closes,
					' so ShowDialogConDati returns it to the caller.
					Case ReturnGestioneDataShare.CREAZIONE_VALORE_DATASHARE_ESEGUITA, ReturnGestioneDataShare.MODIFICA_VALORE_DATASHARE_ESEGUITA
						StringaDataShareInterno = Trim(TextBoxDataShare.Text)
						Me.Close()
					' Failure codes show a message and leave the dialog open so the user can
					' retry.
					Case ReturnGestioneDataShare.CREAZIONE_CHIAVE_DATASHARES_FALLITA
						'Errore creazione chiave di registro del connettore per DataShares
						MsgBox(My.Resources.Creazione_chiave_DataShares_per_il_connettore_fallita, MsgBoxStyle.Critical, My.Resources.Attenzione)
					Case ReturnGestioneDataShare.CREAZIONE_VALORE_DATASHARE_FALLITA
						'Errore inserimento/modifica Data Share (stringa di connessione o campi record)
						MsgBox(My.Resources.Creazione_data_share_fallita, MsgBoxStyle.Critical, My.Resources.Attenzione)
					Case ReturnGestioneDataShare.MODIFICA_VALORE_DATASHARE_FALLITA
						'Errore modifica data share (stringa di connessione o campi record)
						MsgBox(My.Resources.Modifica_data_share_fallita, MsgBoxStyle.Critical, My.Resources.Attenzione)
					Case ReturnGestioneDataShare.LETTURA_CHIAVE_CONNETTORE_FALLITA
						'Violazione accesso al file di configurazione. Impossibile leggere la chiave SYSTEM\CurrentControlSet\LanleRixShare
						'Se la chiave SYSTEM\CurrentControlSet\LanleRixShare non è stata creata, la console comandi risponde esattamente
						'come se manchi il file di configurazione.
						MsgBox(My.Resources.Impossibile_leggere_la_chiave_del_connettore, MsgBoxStyle.Critical, My.Resources.Attenzione)
					Case ReturnGestioneDataShare.VALORE_DATASHARE_GIA_PRESENTE
						'La condivisione dati è già presente.
						MsgBox(My.Resources.La_condivisione_dati_è_già_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
				End Select
				' Exits here, so the communication message below appears only when both remote
				' calls threw.
				Exit Sub
			End If

			'Errore comunicazione con la console comandi del connettore
			MsgBox(My.Resources.La_console_comandi_del_connettore_non_risponde_Il_connettore_potrebbe_essere_non_avviato_o_avere_una_porta_di_comunicazione_sbagliata, _
						 MsgBoxStyle.Critical, My.Resources.Attenzione)

		Else
			' Covers a blank or whitespace-only path; no remote call is made.
			MsgBox(My.Resources.Percorso_condivisione_dati_non_valido, MsgBoxStyle.Critical, My.Resources.Attenzione)
			TextBoxDataShare.Focus()
		End If

	End Sub

	Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
		' Marks the dialog as cancelled. The internal string is untouched, so the caller gets its
		' original share back.
		ValoreRitorno = ReturnGestioneDataShare.VALORE_DATASHARE_NON_PRESENTE
	End Sub

	Private Sub ButtonSfoglia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfoglia.Click

		Dim FolderBrowserDialog1 As New FolderBrowserDialog
		Dim ServerName As String

		' Falls back to "localhost" if the machine name cannot be read.
		Try
			ServerName = Environment.MachineName
		Catch ex As Exception
			ServerName = "localhost"
		End Try

		With FolderBrowserDialog1
			.ShowNewFolderButton = False
			' Browsing starts at the UNC root of this machine, for example "\\SRV01".
			.SelectedPath = "\\" & ServerName
			If .ShowDialog() = DialogResult.OK Then
				TextBoxDataShare.Text = .SelectedPath
			End If
		End With

	End Sub

	Private Sub ButtonApri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApri.Click

		Dim SwErrore As Boolean = False

		If Trim(TextBoxDataShare.Text) <> "" Then
			Try
				' Hands the path to the shell's default handler; a folder path opens in Explorer.
				System.Diagnostics.Process.Start(TextBoxDataShare.Text)
			Catch ex As Exception
				SwErrore = True
				MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
			End Try

			' The form closes only if the open succeeded. ValoreRitorno is not set on this path,
			' so it keeps its previous value.
			If SwErrore = False Then
				Me.Close()
			End If

		End If

	End Sub

	Private Sub TextBoxDataShare_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDataShare.TextChanged
		SwValoriModificati = True
	End Sub

	Private Sub CheckBoxDefaultDataShare_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxDefaultDataShare.CheckedChanged
		SwValoriModificati = True
	End Sub

End Class
