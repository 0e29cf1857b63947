' Fills the form's image combo boxes for fault types, three flag tables, support groups and
' contracts from the database, always for the current SIDOrganizzazione. Every loader follows the
' same path: clear its combo, open one SqlConnection, read the rows whose key equals
' ModuloFunzioni.GUID_SISTEMA, then read all other rows ordered by description on the same
' connection. Each item carries the trimmed description as Text and the row's Guid in Tag. The
' Indice counter runs across both passes, so system rows sit at the top and the rest follow in
' description order. A failed query replaces the list with a single access-denied item, and the
' form's description fields are left holding the last value read.
Imports System.Data.SqlClient
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures

Partial Public Class FormApriChiamataFiglia
	Inherits System.Windows.Forms.Form

#Region " Variabili private "

#End Region

#Region " Gestione delle ComboBox "

	''' <summary>
	''' Takes no selection argument. The first item added becomes the selection: the system fault
	''' type when one exists, otherwise the first remaining type by description. Later rows never
	''' move it.
	''' </summary>
	Sub CaricaComboBoxGuasti()

		' Combo position of the next item, shared by both passes so second-pass rows continue
		' after the system rows; an Integer local starts at 0.
		Dim Indice As Integer
		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand
		Dim Reader As SqlDataReader = Nothing
		' Starts False. A failed Open or ExecuteReader sets it, and nothing in the method sets it
		' back, so one failure also affects every later step.
		Dim Errore As Boolean
		Dim MessaggioErrore As String
		Dim Stringa As String

		Stringa = ""

		Dim Icona As Icone = New Icone

		' Cleared before anything can fail, so a failed Open leaves an empty combo rather than
		' items from an earlier call.
		ImageComboTipiGuasto.Clear()

		' The connection is built fresh on each call from the form's server and database names,
		' and it lives only for this call.
		Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

		' Primo giro. Carica solo i guasti creati a livello sistema
		Try
			Connessione.Open()
		Catch exconnessione As Exception
			Errore = True
			MessaggioErrore = exconnessione.Message
			System.Windows.Forms.MessageBox.Show(MessaggioErrore)
		End Try
		If Errore = False Then
			Try
			Stringa = "Select SIDGuasto, DescrizioneGuasto"
			Stringa += " from TipiGuasto"
			Stringa += " where SIDOrganizzazione = @SIDOrganizzazione"
			' The equality test keeps this pass to rows carrying the system key; the second query
			' uses the opposite test, so such a row is shown only once and always ahead of the
			' others.
			Stringa += "   and SIDGuasto = @GuidSistema"

			Comando = New SqlCommand(Stringa, Connessione)
			' Values go in as parameters rather than being joined into the SQL text; AddWithValue
			' infers each SQL type from the .NET value passed.
			Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
			Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

			Try
				' A failure here is only recorded. No message is shown; the Else branch below puts
				' the denied item in its place.
				Reader = Comando.ExecuteReader
			Catch exIstruzione As Exception
				Errore = True
				MessaggioErrore = exIstruzione.Message
			End Try
			' Declared outside the loops so the denied branch can still place it in Tag when no
			' row was read.
			Dim SIDGuasto As Guid

			If Errore = False Then
				With Reader
					' With no system row nothing is added here and Indice stays 0, so the first
					' row of the second pass becomes the selection.
					If .HasRows = True Then
						Do While .Read = True
							SIDGuasto = .GetGuid(0)
							' GetString throws on a NULL description. The exception reaches the
							' caller after the Finally below closes the connection. Trim drops surrounding
							' spaces, so " Rete " shows as "Rete". DescrizioneGuasto is the form
							' field, so after loading it holds the last description read.
							DescrizioneGuasto = Trim(.GetString(1))

							' Si aggiunge alla combo
							Dim ComboItem As Integer
							Dim ItemGuasto As New ImageControlItem
							ItemGuasto.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GUASTO)
							ItemGuasto.Text = DescrizioneGuasto
							ItemGuasto.Tag = SIDGuasto
							ImageComboTipiGuasto.AddItem(ItemGuasto)
							' The Indice = 0 guard sets the selection once, on position 0; rows at
							' positions 1, 2 and so on are appended without moving it.
							If Indice = 0 Then
								ImageComboTipiGuasto.SelectedIndex = Indice
							End If
							Indice += 1
						Loop
					End If
					' Closing before the second ExecuteReader is required, because a SqlConnection
					' without multiple active result sets accepts only one open reader at a time.
					.Close()
				End With
			Else
				' Anything added so far is dropped, leaving one access-denied entry with the
				' forbidden image, selected at index 0.
				ImageComboTipiGuasto.Clear()
				Dim ItemGuasto As New ImageControlItem
				ItemGuasto.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GUASTO_VIETATO)
				ItemGuasto.Text = My.Resources.Resources.ACCESSO_NEGATO
				ItemGuasto.Tag = SIDGuasto
				ImageComboTipiGuasto.AddItem(ItemGuasto)
				ImageComboTipiGuasto.SelectedIndex = 0
			End If

			' Secondo giro. Carica tutti gli altri guasti.
			Stringa = "Select SIDGuasto, DescrizioneGuasto"
			Stringa += " from TipiGuasto"
			Stringa += " where SIDOrganizzazione = @SIDOrganizzazione"
			Stringa += "   and SIDGuasto <> @GuidSistema"
			' Ordering fixes the list after the system rows: with a system row at 0 and types
			' Stampante, Rete and Accesso, the combo shows Accesso at 1, Rete at 2 and Stampante
			' at 3, under the database's collation.
			Stringa += " order by DescrizioneGuasto"

			Comando = New SqlCommand(Stringa, Connessione)
			Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
			Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

			Try
				Reader = Comando.ExecuteReader
			Catch exIstruzione As Exception
				Errore = True
				MessaggioErrore = exIstruzione.Message
			End Try

			' Errore is still True if the first query failed, so this branch is skipped and the
			' denied item is rebuilt even when the second query succeeded.
			If Errore = False Then
				With Reader
					If .HasRows = True Then
						Do While .Read = True
							SIDGuasto = .GetGuid(0)
							DescrizioneGuasto = Trim(.GetString(1))

							' Si aggiunge alla combo
							Dim ComboItem As Integer
							Dim ItemGuasto As New ImageControlItem
							ItemGuasto.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GUASTO)
							ItemGuasto.Text = DescrizioneGuasto
							ItemGuasto.Tag = SIDGuasto
							ImageComboTipiGuasto.AddItem(ItemGuasto)
							If Indice = 0 Then
								ImageComboTipiGuasto.SelectedIndex = Indice
							End If
							Indice += 1
						Loop
					End If
					.Close()
				End With
			Else
				' Clear also removes the system rows added by the first pass, so a failed second
				' query leaves only the denied entry.
				ImageComboTipiGuasto.Clear()
				Dim ItemGuasto As New ImageControlItem
				ItemGuasto.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GUASTO_VIETATO)
				ItemGuasto.Text = My.Resources.Resources.ACCESSO_NEGATO
				ItemGuasto.Tag = SIDGuasto
				ImageComboTipiGuasto.AddItem(ItemGuasto)
				ImageComboTipiGuasto.SelectedIndex = 0
			End If
			' Close is reached only when Open succeeded, also when a row cannot be read.
			Finally
				' Reader is whichever reader ExecuteReader last returned, possibly the already
				' closed first one; it stays Nothing only when both queries failed, hence the
				' test.
				If Reader IsNot Nothing Then Reader.Close()
				Connessione.Close()
			End Try
		End If

	End Sub

	''' <summary>
	''' SIDFlag1Selezionato is the Guid to preselect among the non-system flags. When no row
	''' matches, the selection stays where the first pass left it: on the last system row, or unset
	''' by this method when there was none.
	''' </summary>
	Sub CaricaComboBoxFlag1(ByVal SIDFlag1Selezionato As Guid)

		Dim Indice As Integer
		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand
		Dim Reader As SqlDataReader = Nothing
		Dim Errore As Boolean
		Dim MessaggioErrore As String
		Dim Stringa As String

		Stringa = ""

		Dim Icona As Icone = New Icone

		ImageComboTipiFlag1.Clear()

		Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

		' Primo giro. Carica solo i flag creati a livello sistema
		Try
			Connessione.Open()
		Catch exconnessione As Exception
			Errore = True
			MessaggioErrore = exconnessione.Message
			System.Windows.Forms.MessageBox.Show(MessaggioErrore)
		End Try
		If Errore = False Then
			Try
			Stringa = "Select SIDFlag1, DescrizioneFlag1"
			Stringa += " from TipiFlag1"
			Stringa += " where SIDOrganizzazione = @SIDOrganizzazione"
			Stringa += "   and SIDFlag1 = @GuidSistema"

			Comando = New SqlCommand(Stringa, Connessione)
			Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
			Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

			Try
				Reader = Comando.ExecuteReader
			Catch exIstruzione As Exception
				Errore = True
				MessaggioErrore = exIstruzione.Message
			End Try
			' This local shadows the form member of the same name inside the method; the
			' second-pass denied branch reaches the form member through Me.
			Dim SIDFlag1 As Guid

			If Errore = False Then
				With Reader
					If .HasRows = True Then
						Do While .Read = True
							SIDFlag1 = .GetGuid(0)
							DescrizioneFlag1 = Trim(.GetString(1))

							' Si aggiunge alla combo
							Dim ComboItem As Integer
							Dim ItemFlag1 As New ImageControlItem
							ItemFlag1.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
							ItemFlag1.Text = DescrizioneFlag1
							ItemFlag1.Tag = SIDFlag1
							ImageComboTipiFlag1.AddItem(ItemFlag1)
							' Set on every row, unlike the fault loader, so after this loop the
							' last system row is selected; a match in the second pass can then
							' override it.
							ImageComboTipiFlag1.SelectedIndex = Indice
							Indice += 1
						Loop
					End If
					.Close()
				End With
			Else
				ImageComboTipiFlag1.Clear()
				Dim ItemFlag1 As New ImageControlItem
				ItemFlag1.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_VIETATO)
				ItemFlag1.Text = My.Resources.Resources.ACCESSO_NEGATO
				ItemFlag1.Tag = SIDFlag1
				ImageComboTipiFlag1.AddItem(ItemFlag1)
				ImageComboTipiFlag1.SelectedIndex = 0
			End If

			' Secondo giro. Carica tutti gli altri flag.
			Stringa = "Select SIDFlag1, DescrizioneFlag1"
			Stringa += " from TipiFlag1"
			Stringa += " where SIDOrganizzazione = @SIDOrganizzazione"
			Stringa += "   and SIDFlag1 <> @GuidSistema"
			Stringa += " order by DescrizioneFlag1"

			Comando = New SqlCommand(Stringa, Connessione)
			Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
			Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

			Try
				Reader = Comando.ExecuteReader
			Catch exIstruzione As Exception
				Errore = True
				MessaggioErrore = exIstruzione.Message
			End Try

			If Errore = False Then
				With Reader
					If .HasRows = True Then
						Do While .Read = True
							SIDFlag1 = .GetGuid(0)
							DescrizioneFlag1 = Trim(.GetString(1))

							' Si aggiunge alla combo
							Dim ComboItem As Integer
							Dim ItemFlag1 As New ImageControlItem
							ItemFlag1.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
							ItemFlag1.Text = DescrizioneFlag1
							ItemFlag1.Tag = SIDFlag1
							ImageComboTipiFlag1.AddItem(ItemFlag1)
							' Example: one system row at position 0 and flags A, B, C at 1 to 3.
							' Passing B's Guid selects position 2, and a Guid matching nothing
							' leaves position 0 selected.
							If SIDFlag1 = SIDFlag1Selezionato Then
								ImageComboTipiFlag1.SelectedIndex = Indice
							End If
							Indice += 1
						Loop
					End If
					.Close()
				End With
			Else
				ImageComboTipiFlag1.Clear()
				Dim ItemFlag1 As New ImageControlItem
				ItemFlag1.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_VIETATO)
				ItemFlag1.Text = My.Resources.Resources.ACCESSO_NEGATO
				' Me.SIDFlag1 is the form's member, not the local filled above, so this denied
				' item carries the form's current value in Tag.
				ItemFlag1.Tag = Me.SIDFlag1
				ImageComboTipiFlag1.AddItem(ItemFlag1)
				ImageComboTipiFlag1.SelectedIndex = 0
			End If
			Finally
				If Reader IsNot Nothing Then Reader.Close()
				Connessione.Close()
			End Try
		End If

	End Sub

	''' <summary>
	''' Same two-pass load as the flag1 loader, run against TipiFlag2 and ImageComboTipiFlag2, with
	''' SIDFlag2Selezionato chosen in the second pass when a row's Guid equals it.
	''' </summary>
	Sub CaricaComboBoxFlag2(ByVal SIDFlag2Selezionato As Guid)

		Dim Indice As Integer
		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand
		Dim Reader As SqlDataReader = Nothing
		Dim Errore As Boolean
		Dim MessaggioErrore As String
		Dim Stringa As String

		Stringa = ""

		Dim Icona As Icone = New Icone

		ImageComboTipiFlag2.Clear()

		Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

		' Primo giro. Carica solo i flag creati a livello sistema
		Try
			Connessione.Open()
		Catch exconnessione As Exception
			Errore = True
			MessaggioErrore = exconnessione.Message
			System.Windows.Forms.MessageBox.Show(MessaggioErrore)
		End Try
		If Errore = False Then
			Try
			Stringa = "Select SIDFlag2, DescrizioneFlag2"
			Stringa += " from TipiFlag2"
			Stringa += " where SIDOrganizzazione = @SIDOrganizzazione"
			Stringa += "   and SIDFlag2 = @GuidSistema"

			Comando = New SqlCommand(Stringa, Connessione)
			Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
			Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

			Try
				Reader = Comando.ExecuteReader
			Catch exIstruzione As Exception
				Errore = True
				MessaggioErrore = exIstruzione.Message
			End Try
			' Shadows the form member SIDFlag2 inside this method; only the Me-qualified use below
			' reaches the member.
			Dim SIDFlag2 As Guid

			If Errore = False Then
				With Reader
					If .HasRows = True Then
						Do While .Read = True
							SIDFlag2 = .GetGuid(0)
							DescrizioneFlag2 = Trim(.GetString(1))

							' Si aggiunge alla combo
							Dim ComboItem As Integer
							Dim ItemFlag2 As New ImageControlItem
							ItemFlag2.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
							ItemFlag2.Text = DescrizioneFlag2
							ItemFlag2.Tag = SIDFlag2
							ImageComboTipiFlag2.AddItem(ItemFlag2)
							' Every system row takes the selection in turn, so the last one read
							' keeps it unless the second pass finds a match.
							ImageComboTipiFlag2.SelectedIndex = Indice
							Indice += 1
						Loop
					End If
					.Close()
				End With
			Else
				ImageComboTipiFlag2.Clear()
				Dim ItemFlag2 As New ImageControlItem
				ItemFlag2.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_VIETATO)
				ItemFlag2.Text = My.Resources.Resources.ACCESSO_NEGATO
				ItemFlag2.Tag = SIDFlag2
				ImageComboTipiFlag2.AddItem(ItemFlag2)
				ImageComboTipiFlag2.SelectedIndex = 0
			End If

			' Secondo giro. Carica tutti gli altri flag2.
			Stringa = "Select SIDFlag2, DescrizioneFlag2"
			Stringa += " from TipiFlag2"
			Stringa += " where SIDOrganizzazione = @SIDOrganizzazione"
			Stringa += "   and SIDFlag2 <> @GuidSistema"
			Stringa += " order by DescrizioneFlag2"

			Comando = New SqlCommand(Stringa, Connessione)
			Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
			Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

			Try
				Reader = Comando.ExecuteReader
			Catch exIstruzione As Exception
				Errore = True
				MessaggioErrore = exIstruzione.Message
			End Try

			If Errore = False Then
				With Reader
					If .HasRows = True Then
						Do While .Read = True
							SIDFlag2 = .GetGuid(0)
							DescrizioneFlag2 = Trim(.GetString(1))

							' Si aggiunge alla combo
							Dim ComboItem As Integer
							Dim ItemFlag2 As New ImageControlItem
							ItemFlag2.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
							ItemFlag2.Text = DescrizioneFlag2
							ItemFlag2.Tag = SIDFlag2
							ImageComboTipiFlag2.AddItem(ItemFlag2)
							' Only an exact Guid match moves the selection; the count goes on for
							' every row, so the index equals the row's position in the combo.
							If SIDFlag2 = SIDFlag2Selezionato Then
								ImageComboTipiFlag2.SelectedIndex = Indice
							End If
							Indice += 1
						Loop
					End If
					.Close()
				End With
			Else
				ImageComboTipiFlag2.Clear()
				Dim ItemFlag2 As New ImageControlItem
				ItemFlag2.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_VIETATO)
				ItemFlag2.Text = My.Resources.Resources.ACCESSO_NEGATO
				' Tag takes the form's SIDFlag2 member here, not the local loop variable.
				ItemFlag2.Tag = Me.SIDFlag2
				ImageComboTipiFlag2.AddItem(ItemFlag2)
				ImageComboTipiFlag2.SelectedIndex = 0
			End If
			Finally
				If Reader IsNot Nothing Then Reader.Close()
				Connessione.Close()
			End Try
		End If

	End Sub

	''' <summary>
	''' Same two-pass load as the flag1 loader for TipiFlag3 and ImageComboTipiFlag3;
	''' SIDFlag3Selezionato chooses the preselected non-system row.
	''' </summary>
	Sub CaricaComboBoxFlag3(ByVal SIDFlag3Selezionato As Guid)

		Dim Indice As Integer
		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand
		Dim Reader As SqlDataReader = Nothing
		Dim Errore As Boolean
		Dim MessaggioErrore As String
		Dim Stringa As String

		Stringa = ""

		Dim Icona As Icone = New Icone

		ImageComboTipiFlag3.Clear()

		Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

		' Primo giro. Carica solo i flag creati a livello sistema
		Try
			Connessione.Open()
		Catch exconnessione As Exception
			Errore = True
			MessaggioErrore = exconnessione.Message
			System.Windows.Forms.MessageBox.Show(MessaggioErrore)
		End Try
		If Errore = False Then
			Try
			Stringa = "Select SIDFlag3, DescrizioneFlag3"
			Stringa += " from TipiFlag3"
			Stringa += " where SIDOrganizzazione = @SIDOrganizzazione"
			Stringa += "   and SIDFlag3 = @GuidSistema"

			Comando = New SqlCommand(Stringa, Connessione)
			Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
			Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

			Try
				Reader = Comando.ExecuteReader
			Catch exIstruzione As Exception
				Errore = True
				MessaggioErrore = exIstruzione.Message
			End Try
			' Shadows the form member SIDFlag3 for the rest of the method.
			Dim SIDFlag3 As Guid

			If Errore = False Then
				With Reader
					If .HasRows = True Then
						Do While .Read = True
							SIDFlag3 = .GetGuid(0)
							DescrizioneFlag3 = Trim(.GetString(1))

							' Si aggiunge alla combo
							Dim ComboItem As Integer
							Dim ItemFlag3 As New ImageControlItem
							ItemFlag3.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
							ItemFlag3.Text = DescrizioneFlag3
							ItemFlag3.Tag = SIDFlag3
							ImageComboTipiFlag3.AddItem(ItemFlag3)
							' Selection follows each system row, ending on the last one read.
							ImageComboTipiFlag3.SelectedIndex = Indice
							Indice += 1
						Loop
					End If
					.Close()
				End With
			Else
				ImageComboTipiFlag3.Clear()
				Dim ItemFlag3 As New ImageControlItem
				ItemFlag3.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_VIETATO)
				ItemFlag3.Text = My.Resources.Resources.ACCESSO_NEGATO
				ItemFlag3.Tag = SIDFlag3
				ImageComboTipiFlag3.AddItem(ItemFlag3)
				ImageComboTipiFlag3.SelectedIndex = 0
			End If

			' Secondo giro. Carica tutti gli altri flag3.
			Stringa = "Select SIDFlag3, DescrizioneFlag3"
			Stringa += " from TipiFlag3"
			Stringa += " where SIDOrganizzazione = @SIDOrganizzazione"
			Stringa += "   and SIDFlag3 <> @GuidSistema"
			Stringa += " order by DescrizioneFlag3"

			Comando = New SqlCommand(Stringa, Connessione)
			Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
			Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

			Try
				Reader = Comando.ExecuteReader
			Catch exIstruzione As Exception
				Errore = True
				MessaggioErrore = exIstruzione.Message
			End Try

			If Errore = False Then
				With Reader
					If .HasRows = True Then
						Do While .Read = True
							SIDFlag3 = .GetGuid(0)
							DescrizioneFlag3 = Trim(.GetString(1))

							' Si aggiunge alla combo
							Dim ComboItem As Integer
							Dim ItemFlag3 As New ImageControlItem
							ItemFlag3.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG)
							ItemFlag3.Text = DescrizioneFlag3
							ItemFlag3.Tag = SIDFlag3
							ImageComboTipiFlag3.AddItem(ItemFlag3)
							' Example: with two system rows at 0 and 1, the third flag by
							' description sits at position 4, and its Guid selects index 4.
							If SIDFlag3 = SIDFlag3Selezionato Then
								ImageComboTipiFlag3.SelectedIndex = Indice
							End If
							Indice += 1
						Loop
					End If
					.Close()
				End With
			Else
				ImageComboTipiFlag3.Clear()
				Dim ItemFlag3 As New ImageControlItem
				ItemFlag3.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_VIETATO)
				ItemFlag3.Text = My.Resources.Resources.ACCESSO_NEGATO
				' The form's own SIDFlag3 member, reached through Me, goes into the Tag of the
				' denied entry.
				ItemFlag3.Tag = Me.SIDFlag3
				ImageComboTipiFlag3.AddItem(ItemFlag3)
				ImageComboTipiFlag3.SelectedIndex = 0
			End If
			Finally
				If Reader IsNot Nothing Then Reader.Close()
				Connessione.Close()
			End Try
		End If

	End Sub

	''' <summary>
	''' Two-pass load of GruppiSupporto into ImageComboGruppiSupporto with the group image;
	''' SIDGruppoSupportoSelezionato picks the preselected non-system group, and without a match the
	''' last system group stays selected.
	''' </summary>
	Sub CaricaComboBoxGruppiSupporto(ByVal SIDGruppoSupportoSelezionato As Guid)

		Dim Indice As Integer
		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand
		Dim Reader As SqlDataReader = Nothing
		Dim Errore As Boolean
		Dim MessaggioErrore As String
		Dim Stringa As String

		Stringa = ""

		Dim Icona As Icone = New Icone

		ImageComboGruppiSupporto.Clear()

		Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

		' Primo giro. Carica solo i Gruppi di Supporto creati a livello sistema
		Try
			Connessione.Open()
		Catch exconnessione As Exception
			Errore = True
			MessaggioErrore = exconnessione.Message
			System.Windows.Forms.MessageBox.Show(MessaggioErrore)
		End Try
		If Errore = False Then
			Try
			Stringa = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
			Stringa += " from GruppiSupporto"
			Stringa += " where SIDOrganizzazione = @SIDOrganizzazione"
			Stringa += "   and SIDGruppoSupporto = @GuidSistema"

			Comando = New SqlCommand(Stringa, Connessione)
			Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
			Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

			Try
				Reader = Comando.ExecuteReader
			Catch exIstruzione As Exception
				Errore = True
				MessaggioErrore = exIstruzione.Message
			End Try
			' Shadows the form member SIDGruppoSupporto; the second denied branch uses Me to reach
			' the member instead.
			Dim SIDGruppoSupporto As Guid

			If Errore = False Then
				With Reader
					If .HasRows = True Then
						Do While .Read = True
							SIDGruppoSupporto = .GetGuid(0)
							DescrizioneGruppoSupporto = Trim(.GetString(1))

							' Si aggiunge alla combo
							Dim ComboItem As Integer
							Dim ItemGruppoSupporto As New ImageControlItem
							ItemGruppoSupporto.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
							ItemGruppoSupporto.Text = DescrizioneGruppoSupporto
							ItemGruppoSupporto.Tag = SIDGruppoSupporto
							ImageComboGruppiSupporto.AddItem(ItemGruppoSupporto)
							' Moves the selection with each system row, so the last one read is
							' selected after this loop.
							ImageComboGruppiSupporto.SelectedIndex = Indice
							Indice += 1
						Loop
					End If
					.Close()
				End With
			Else
				ImageComboGruppiSupporto.Clear()
				Dim ItemGruppoSupporto As New ImageControlItem
				ItemGruppoSupporto.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
				ItemGruppoSupporto.Text = My.Resources.Resources.ACCESSO_NEGATO
				ItemGruppoSupporto.Tag = SIDGruppoSupporto
				ImageComboGruppiSupporto.AddItem(ItemGruppoSupporto)
				ImageComboGruppiSupporto.SelectedIndex = 0
			End If

			' Secondo giro. Carica tutti gli altri Gruppi di Supporto.
			Stringa = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
			Stringa += " from GruppiSupporto"
			Stringa += " where SIDOrganizzazione = @SIDOrganizzazione"
			Stringa += "   and SIDGruppoSupporto <> @GuidSistema"
			Stringa += " order by DescrizioneGruppoSupporto"

			Comando = New SqlCommand(Stringa, Connessione)
			Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
			Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

			Try
				Reader = Comando.ExecuteReader
			Catch exIstruzione As Exception
				Errore = True
				MessaggioErrore = exIstruzione.Message
			End Try

			If Errore = False Then
				With Reader
					If .HasRows = True Then
						Do While .Read = True
							SIDGruppoSupporto = .GetGuid(0)
							DescrizioneGruppoSupporto = Trim(.GetString(1))

							' Si aggiunge alla combo
							Dim ComboItem As Integer
							Dim ItemGruppoSupporto As New ImageControlItem
							ItemGruppoSupporto.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
							ItemGruppoSupporto.Text = DescrizioneGruppoSupporto
							ItemGruppoSupporto.Tag = SIDGruppoSupporto
							ImageComboGruppiSupporto.AddItem(ItemGruppoSupporto)
							' A matching Guid selects that position; several matches would leave
							' the last one selected, since each match overwrites SelectedIndex.
							If SIDGruppoSupporto = SIDGruppoSupportoSelezionato Then
								ImageComboGruppiSupporto.SelectedIndex = Indice
							End If
							Indice += 1
						Loop
					End If
					.Close()
				End With
			Else
				ImageComboGruppiSupporto.Clear()
				Dim ItemGruppoSupporto As New ImageControlItem
				ItemGruppoSupporto.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
				ItemGruppoSupporto.Text = My.Resources.Resources.ACCESSO_NEGATO
				' Tag gets the form's SIDGruppoSupporto member rather than the local read in the
				' loops.
				ItemGruppoSupporto.Tag = Me.SIDGruppoSupporto
				ImageComboGruppiSupporto.AddItem(ItemGruppoSupporto)
				ImageComboGruppiSupporto.SelectedIndex = 0
			End If
			Finally
				If Reader IsNot Nothing Then Reader.Close()
				Connessione.Close()
			End Try
		End If

	End Sub

	''' <summary>
	''' Fills the contracts combo and also passes a contract's type, expiry date and ticket counts
	''' to CaricaLabelTipoContratto: first for each system contract, then again for the preselected
	''' one. The label therefore ends on the selected contract when SIDContrattoSelezionato matches,
	''' on the last system contract otherwise, and is not touched when neither exists.
	''' </summary>
	Sub CaricaComboBoxContratti(ByVal SIDContrattoSelezionato As Guid)

		Dim Indice As Integer
		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand
		Dim Reader As SqlDataReader = Nothing
		Dim Errore As Boolean
		Dim MessaggioErrore As String
		Dim Stringa As String

		Stringa = ""

		Dim Icona As Icone = New Icone

		ImageComboContratti.Clear()

		Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

		' Primo giro. Carica solo i contratti creati a livello sistema
		Try
			Connessione.Open()
		Catch exconnessione As Exception
			Errore = True
			MessaggioErrore = exconnessione.Message
			System.Windows.Forms.MessageBox.Show(MessaggioErrore)
		End Try
		If Errore = False Then
			Try
			' The six columns are read by ordinal 0 to 5 below, so their order here must stay in
			' step; GetByte needs TipoContratto to arrive as a one-byte type, and GetDateTime and
			' GetInt32 throw when their column is NULL.
			Stringa = "Select SIDContratto, DescrizioneContratto, TipoContratto, DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
			Stringa += " from Contratti"
			Stringa += " where SIDOrganizzazione = @SIDOrganizzazione"
			Stringa += "   and SIDContratto = @GuidSistema"

			Comando = New SqlCommand(Stringa, Connessione)
			Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
			Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

			Try
				Reader = Comando.ExecuteReader
			Catch exIstruzione As Exception
				Errore = True
				MessaggioErrore = exIstruzione.Message
			End Try
			' Shadows the form member SIDContratto; the second-pass denied branch uses Me to reach
			' the member.
			Dim SIDContratto As Guid

			If Errore = False Then
				With Reader
					If .HasRows = True Then
						Do While .Read = True
							SIDContratto = .GetGuid(0)
							DescrizioneContratto = Trim(.GetString(1))
							TipoContratto = .GetByte(2)
							DataScadenzaContratto = .GetDateTime(3)
							NumeroTicketUsati = .GetInt32(4)
							NumeroTicketMax = .GetInt32(5)

							' Runs for each system row, so with several system contracts the label
							' shows the last one's values.
							CaricaLabelTipoContratto(TipoContratto, DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax)

							' Si aggiunge alla combo
							Dim ComboItem As Integer
							Dim ItemBusiness As New ImageControlItem
							ItemBusiness.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
							ItemBusiness.Text = DescrizioneContratto
							ItemBusiness.Tag = SIDContratto
							ImageComboContratti.AddItem(ItemBusiness)
							' As in the flag loaders, the last system contract read holds the
							' selection until a second-pass match replaces it.
							ImageComboContratti.SelectedIndex = Indice
							Indice += 1

						Loop
					End If
					.Close()
				End With
			Else
				ImageComboContratti.Clear()
				Dim ItemBusiness As New ImageControlItem
				ItemBusiness.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
				ItemBusiness.Text = My.Resources.Resources.ACCESSO_NEGATO
				ItemBusiness.Tag = SIDContratto
				ImageComboContratti.AddItem(ItemBusiness)
				ImageComboContratti.SelectedIndex = 0
			End If

			' Secondo giro. Carica tutti gli altri contratti.
			Stringa = "Select SIDContratto, DescrizioneContratto, TipoContratto, DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
			Stringa += " from Contratti"
			Stringa += " where SIDOrganizzazione = @SIDOrganizzazione"
			Stringa += "   and SIDContratto <> @GuidSistema"
			Stringa += " order by DescrizioneContratto"

			Comando = New SqlCommand(Stringa, Connessione)
			Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
			Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

			Try
				Reader = Comando.ExecuteReader
			Catch exIstruzione As Exception
				Errore = True
				MessaggioErrore = exIstruzione.Message
			End Try

			If Errore = False Then
				With Reader
					If .HasRows = True Then
						Do While .Read = True
							SIDContratto = .GetGuid(0)
							' These writes reach the form fields, so after the loop
							' DescrizioneContratto through NumeroTicketMax hold the last contract
							' by description, which can differ from the contract the label shows.
							DescrizioneContratto = Trim(.GetString(1))
							TipoContratto = .GetByte(2)
							DataScadenzaContratto = .GetDateTime(3)
							NumeroTicketUsati = .GetInt32(4)
							NumeroTicketMax = .GetInt32(5)

							' Si aggiunge alla combo
							Dim ComboItem As Integer
							Dim ItemBusiness As New ImageControlItem
							ItemBusiness.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
							ItemBusiness.Text = DescrizioneContratto
							ItemBusiness.Tag = SIDContratto
							ImageComboContratti.AddItem(ItemBusiness)
							' Selection and label move together here, so the label describes the
							' contract the combo shows; non-matching rows change neither.
							If SIDContratto = SIDContrattoSelezionato Then
								ImageComboContratti.SelectedIndex = Indice
								CaricaLabelTipoContratto(TipoContratto, DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax)
							End If
							Indice += 1

						Loop
					End If
					.Close()
				End With
			Else
				ImageComboContratti.Clear()
				Dim ItemBusiness As New ImageControlItem
				ItemBusiness.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
				ItemBusiness.Text = My.Resources.Resources.ACCESSO_NEGATO
				' The form's SIDContratto member, reached through Me, goes into the Tag of the
				' denied entry rather than the local read above.
				ItemBusiness.Tag = Me.SIDContratto
				ImageComboContratti.AddItem(ItemBusiness)
				ImageComboContratti.SelectedIndex = 0
			End If
			Finally
				' Also runs when a Get call throws mid-loop, so the reader and connection are
				' released before the exception leaves the method.
				If Reader IsNot Nothing Then Reader.Close()
				Connessione.Close()
			End Try
		End If

	End Sub

#End Region

End Class
