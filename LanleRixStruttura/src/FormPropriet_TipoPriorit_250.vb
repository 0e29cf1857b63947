' Edits or creates one priority type of a contract in a modal dialog. ShowDialogConDati stores the
' caller's server, database, timeout and key GUIDs in fields, then either loads the existing row
' through CaricaDati or fills default values before showing the form. Every edit control sets a
' modified flag, which FormClosing checks before letting unsaved changes go. OK saves through the
' stored-procedure wrapper. Only on success does it set the return flag and the trimmed
' description, which ShowDialogConDati copies into its ByRef argument once the dialog has closed.
Imports System.Data.SqlClient



Public Class FormProprietàTipoPriorità250

	''' <summary>
	''' Becomes True only in ButtonOK_Click after a save without error; it is the result of
	''' ShowDialogConDati.
	''' </summary>
	Private ValoreRitorno_internal As Boolean = False
	''' <summary>
	''' Set by each change handler and cleared after loading and after a successful save, so
	''' FormClosing only prompts for edits that were not saved.
	''' </summary>
	Private SwValoriModificati_internal As Boolean = False
	Private NomeServer_internal As String
	Private NomeDataBase_internal As String
	Private ConnectionTimeOut_internal As Short
	Private LogiXSP_internal As LanleRix.StoredProcedures.SP
	Private SIDOrganizzazione_internal As Guid
	Private SIDContratto_internal As Guid
	Private SIDPriorità_internal As Guid
	''' <summary>
	''' Holds the trimmed description that was saved; it is copied out only when
	''' ValoreRitorno_internal is True.
	''' </summary>
	Private DescrizionePriorità_internal As String = ""


	'***************************************************************
	'*** Parametri
	'***************************************************************
	'NomeServer
	'NomeDataBase
	'ConnectionTimeOut
	'SIDOrganizzazione
	'SIDContratto
	'SIDPriorità
	'DescrizionePriorità
	'***************************************************************
	Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Integer, ByVal SIDOrganizzazione As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDPriorità As System.Guid, ByRef DescrizionePriorità As String) As Boolean

		'***************************************************************
		'*** Carico parametri
		'***************************************************************
		NomeServer_internal = NomeServer
		NomeDataBase_internal = NomeDataBase
		ConnectionTimeOut_internal = ConnectionTimeOut
		' Created on every call with the caller's timeout; CaricaDati and ButtonOK_Click both use
		' it, so it must be set before either runs.
		LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
		SIDOrganizzazione_internal = SIDOrganizzazione
		SIDContratto_internal = SIDContratto
		SIDPriorità_internal = SIDPriorità
		'***************************************************************

		If SIDPriorità_internal <> FunzioniRentador.GUID_NULLO Then
			'***************************************************************
			'*** Modifico priorità esistente
			'***************************************************************
			If CaricaDati() = True Then
				' Filling the controls in CaricaDati fires their change handlers, so the flag is
				' reset here or closing would always prompt.
				SwValoriModificati_internal = False
				Me.ShowDialog()
			End If
			'***************************************************************
		Else
			'***************************************************************
			'*** Creo nuova priorità
			'***************************************************************
			TextBoxDescrizionePriorità.Text = My.Resources.Nuova_priorità
			' Defaults in minutes: 2 * 60 = 120 for the response and 24 * 60 = 1440 (one day) for
			' the fix.
			NumericUpDownMinutiResponse.Value = 2 * 60
			NumericUpDownMinutiFix.Value = 24 * 60
			' Reset for the same reason: the default assignments above raised the modified flag.
			SwValoriModificati_internal = False
			Me.ShowDialog()
			'***************************************************************
		End If

		' On cancel or failure the caller's DescrizionePriorità keeps its previous value.
		If ValoreRitorno_internal = True Then
			DescrizionePriorità = DescrizionePriorità_internal
		End If

		ShowDialogConDati = ValoreRitorno_internal

	End Function

	''' <summary>
	''' Runs on every close, from OK, Annulla or the window's close box; setting e.Cancel keeps the
	''' dialog open with its edits.
	''' </summary>
	Private Sub FormProprietàTipoPriorità_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

		If SwValoriModificati_internal = True Then
			If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
				e.Cancel = True
			End If
		End If

	End Sub

	''' <summary>
	''' Load runs on the first ShowDialog, after CaricaDati or the defaults have filled the
	''' controls, and sets the tab order description, response, fix, Help, OK, Annulla as 0 to 5.
	''' </summary>
	Private Sub FormProprietàTipoPriorità350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		GlobalizzaControlli()

		LabelDescrizionePriorità.BackColor = Color.Transparent
		LabelMinutiResponse.BackColor = Color.Transparent
		LabelMinutiFix.BackColor = Color.Transparent

		With Me
            Dim TabIndex As Integer = 0

            'LabelDescrizionePriorità
            'LabelMinutiResponse
            'LabelMinutiFix

            TextBoxDescrizionePriorità.TabIndex = TabIndex
            TabIndex += 1
            NumericUpDownMinutiResponse.TabIndex = TabIndex
            TabIndex += 1
            NumericUpDownMinutiFix.TabIndex = TabIndex
            TabIndex += 1


            ButtonHelp.TabIndex = TabIndex
            TabIndex += 1
            ButtonOK.TabIndex = TabIndex
            TabIndex += 1
            ButtonAnnulla.TabIndex = TabIndex

		End With

	End Sub

	Private Sub FormProprietàTipoPriorità_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

		TextBoxDescrizionePriorità.Focus()

	End Sub

	Public Sub GlobalizzaControlli()

		Me.Text = My.Resources.Proprietà_tipo_priorità
		LabelDescrizionePriorità.Text = My.Resources.Descrizione_priorità
		LabelMinutiResponse.Text = My.Resources.Minuti_per_l_assegnazione
		LabelMinutiFix.Text = My.Resources.Minuti_per_la_chiusura

		ButtonOK.Text = My.Resources.OK
		ButtonAnnulla.Text = My.Resources.Annulla

	End Sub

	Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

		Me.Close()

	End Sub

	Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

		' The same call serves both cases; only SIDPriorità_internal differs, being GUID_NULLO for
		' a new priority. The description is trimmed before it is sent.
		LogiXSP_internal.SPPrioritàCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione_internal, FunzioniRentador.GUID_NULLO, SIDContratto_internal, SIDPriorità_internal, Trim(TextBoxDescrizionePriorità.Text), False, NumericUpDownMinutiResponse.Value, 0, NumericUpDownMinutiFix.Value)
		' On error the message is shown and the form stays open, so the user can correct the
		' values and retry or cancel.
		If Not LogiXSP_internal.ErroreProcedura Then

			ValoreRitorno_internal = True
			' Cleared before Me.Close so FormClosing does not ask to discard values that were just
			' saved.
			SwValoriModificati_internal = False
			DescrizionePriorità_internal = Trim(TextBoxDescrizionePriorità.Text)

			Me.Close()

		Else

			MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

		End If

	End Sub

	Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

		Dim SPHelp As New LanleRix.StoredProcedures.Help35
		Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(30)
		ModuliComuni.ShowHelp(Me, SPHelp.HelpFile, HelpNavigator.Topic, SPHelp.TPFornitoriSupportoContrattiTipiPriorità)

	End Sub

	''' <summary>
	''' Opens its own connection, runs a parameterized select on the organization, contract and
	''' priority keys, and fills the three controls from the first row. It returns False only when
	''' opening the connection or running the query fails. No matching row still counts as success,
	''' and the controls keep their current values.
	''' </summary>
	Public Function CaricaDati() As Boolean

		Dim MyConnection As SqlConnection
		Dim MyCommand As SqlCommand
		Dim MyDataReader As SqlDataReader = Nothing
		Dim CampoInt As Integer
		Dim Errore As Boolean = False
		Dim DescrizioneErrore As String = ""
		Dim SQL As String = ""

		'***************************************************************
		'*** Creo connessione
		'***************************************************************
		MyConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
		'***************************************************************

		'***************************************************************
		'*** Apro connessione
		'***************************************************************
		Try
			' A failed open skips the query, and the error is reported in the Else branch at the
			' end.
			MyConnection.Open()
		Catch ex As Exception
			Errore = True
			DescrizioneErrore = ex.Message
		End Try
		'***************************************************************

		'***************************************************************
		'*** Leggo dati
		'***************************************************************
		If Not Errore Then

			'***************************************************************
			'*** Creo e apro cursore
			'***************************************************************
			SQL = "Select DescrizionePriorità, MinutiResponse, MinutiFix"
			SQL &= " from ContrattiTipiPriorità"
			SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
			SQL &= "   and SIDContratto = @SIDContratto"
			SQL &= "   and SIDPriorità = @SIDPriorita"

			MyCommand = New SqlCommand(SQL, MyConnection)
			MyCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
			MyCommand.Parameters.AddWithValue("@SIDContratto", SIDContratto_internal)
			MyCommand.Parameters.AddWithValue("@SIDPriorita", SIDPriorità_internal)
			Try
				' A failure here is reported right away in the Else branch below, which also
				' closes the form and the connection.
				MyDataReader = MyCommand.ExecuteReader()
			Catch ex As Exception
				Errore = True
				DescrizioneErrore = ex.Message
			End Try
			'***************************************************************

			'***************************************************************
			'*** Leggo record da visualizzare
			'***************************************************************
			If Not Errore Then

				With MyDataReader

					' With no matching row nothing is loaded, yet the reader is still closed and
					' the result stays True.
					If .HasRows Then

						'***************************************************************
						'*** Carico dati
						'***************************************************************
						.Read()
						CampoInt = 0
						' GetString throws on a NULL column; that exception is not caught in this
						' method.
						TextBoxDescrizionePriorità.Text = .GetString(CampoInt).Trim
						CampoInt += 1
						' GetInt16 needs smallint columns, or it throws InvalidCastException. A
						' value outside the control's Minimum and Maximum makes the assignment
						' throw ArgumentOutOfRangeException.
						NumericUpDownMinutiResponse.Value = .GetInt16(CampoInt)
						CampoInt += 1
						NumericUpDownMinutiFix.Value = .GetInt16(CampoInt)
						'***************************************************************

					End If

					' The reader is closed before the connection is closed further down.
					.Close()

				End With

			Else

				MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
				Me.Close()

			End If
			'***************************************************************

			MyConnection.Close()
			'***************************************************************

		Else

			MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

		End If
		'***************************************************************


		CaricaDati = Not Errore

	End Function

	Private Sub TextBoxDescrizionePriorità_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDescrizionePriorità.TextChanged
		' Fires on programmatic assignments too, which is why callers reset the flag after filling
		' the controls.
		SwValoriModificati_internal = True
	End Sub

	Private Sub NumericUpDownMinutiResponse_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownMinutiResponse.ValueChanged
		SwValoriModificati_internal = True
	End Sub

	Private Sub NumericUpDownMinutiStartProcessing_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		SwValoriModificati_internal = True
	End Sub

	Private Sub NumericUpDownMinutiFix_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownMinutiFix.ValueChanged
		SwValoriModificati_internal = True
	End Sub

End Class
