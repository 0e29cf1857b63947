' A modal dialog that adds a hardware component by hand to one hardware item of an organization.
' ShowDialogConDati stores the connection settings and identifiers in fields, shows the form, and
' returns whether an insertion succeeded. On load, the captions are localized, the tab order is
' set, and the driver-class combo is filled from the HardwareDriverClasses table, with each item
' tagged with its class code. OK requires a non-blank description and passes it, with the selected
' class code, to a stored-procedure wrapper. Only when that call succeeds does it set the result
' flag and close the form.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls
Imports LanleRix.Struttura
Imports System.Data.SqlClient
Imports LanleRix.IconeHardware

Public Class FormHardwareAggiungiComponente

	#Region " Dichiarazione Variabili "

	''' <summary>
	''' Stays False unless ButtonOK_Click completes an insertion, so closing the dialog any other
	''' way makes ShowDialogConDati return False.
	''' </summary>
	Private ValoreRitorno As Boolean = False

	Private NomeServer As String
	Private NomeDataBase As String

	Private ConnectionTimeOut As Short

	Private VersioneDataBase As Version

	Private SIDOrganizzazioneCorrente As Guid

	Private SIDHardwareCorrente As Guid

	''' <summary>
	''' Overwritten for every row read in CaricaComboDriverClass, so after loading it holds the last
	''' row's values.
	''' </summary>
	Private DriverClass As String
	Private DescrizioneDriverClass As String

	Private DescrizioneComponenteHardware As String

	Private Icone As New IconeHardware.Icone

	Private LogiXSP As SP

	#End Region

	#Region " Inizializzazione "


	Public Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid) As Boolean

		LogiXSP = New SP(NomeServer, NomeDataBase, ConnTimeOut)

		NomeServer = Server
		NomeDataBase = DataBase

		ConnectionTimeOut = ConnTimeOut

		VersioneDataBase = LogiXSP.VersioneRidottaDatabase(NomeServer, NomeDataBase)

		SIDOrganizzazioneCorrente = SIDOrganizzazione

		SIDHardwareCorrente = SIDHardware

		' ShowDialog blocks until the form closes, so the value returned next reflects what
		' ButtonOK_Click did.
		Me.ShowDialog()

		Return ValoreRitorno

	End Function


	Private Sub FormHardwareAggiungiComponente_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		GlobalizzaControlli()

		Me.LabelDriverClass.BackColor = SystemColors.Control
		Me.LabelDescrizioneComponente.BackColor = SystemColors.Control

		Me.TextBoxDescrizioneComponente.Text = ""

		' Resulting order: combo 0, description 1, OK 2, Annulla 3.
		Dim NumTab As Integer = 0

		Me.ImageComboDriverClass.TabIndex = NumTab
		NumTab += 1
		Me.TextBoxDescrizioneComponente.TabIndex = NumTab
		NumTab += 1
		Me.ButtonOK.TabIndex = NumTab
		NumTab += 1
		Me.ButtonAnnulla.TabIndex = NumTab


		Call Me.CaricaComboDriverClass()

	End Sub


	Public Sub GlobalizzaControlli()

		Me.Text = My.Resources.Nuovo_componente_hardware
		Me.LabelDriverClass.Text = My.Resources.Driver_class
		Me.LabelDescrizioneComponente.Text = My.Resources.Descrizione_componente
		Me.ButtonOK.Text = My.Resources.OK
		Me.ButtonAnnulla.Text = My.Resources.Annulla

	End Sub


	Public Sub CaricaComboDriverClass()

		Dim MyConnection As SqlConnection

		Dim MyCommand As SqlCommand

		Dim MyDataReader As SqlDataReader = Nothing

		Dim Errore As Boolean
		Dim Stringa As String

		' A failure on opening or on querying is recorded here, and either one shows the message
		' and disables the combo.
		Errore = False
		Stringa = ""

		Dim SPConnessione As SP = New SP(ConnectionTimeOut)

		MyConnection = New SqlConnection(SPConnessione.StringaConnessione(NomeServer, NomeDataBase))

		Try
			MyConnection.Open()
		Catch ex As Exception
			Stringa = ex.Message
			Errore = True
		End Try

		If Not Errore Then

			Dim MyStringSQL As String

			MyStringSQL = "Select DriverClass, DescrizioneDriverClass"
			MyStringSQL += " from HardwareDriverClasses"
			MyStringSQL += " order by DriverClass"

			MyCommand = New SqlCommand(MyStringSQL, MyConnection)

			Try
				MyDataReader = MyCommand.ExecuteReader()
			Catch ex As Exception
				Stringa = ex.Message
				Errore = True
			End Try

			If Not Errore Then

				With MyDataReader

					If .HasRows Then

						Dim ItemCombo As ImageControlItem

						While .Read

							DriverClass = Trim(.GetString(0))
							DescrizioneDriverClass = Trim(.GetString(1))

							ItemCombo = New ImageControlItem

							ItemCombo.Image = Me.Icone.ImageListDinamica.Images(Icone.CodiceIconaDinamicaDriverClass(NomeServer, NomeDataBase, DriverClass))
							' Example: class "net" described as "Network" is shown as "(NET) -
							' Network", while the Tag keeps the trimmed original case for saving.
							ItemCombo.Text = "(" & UCase(DriverClass) & ") - " & DescrizioneDriverClass
							ItemCombo.Tag = DriverClass

							Me.ImageComboDriverClass.AddItem(ItemCombo)

						End While

						.Close()

						' Preselects the first class so OK has a tag to read; this happens only
						' when the table returned at least one row.
						Me.ImageComboDriverClass.SelectedIndex = 0

					End If

				End With

			Else

				MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
				Me.ImageComboDriverClass.Enabled = False

			End If

			MyConnection.Close()

		Else

			MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
			Me.ImageComboDriverClass.Enabled = False

		End If

	End Sub

	#End Region


	Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

		Me.DescrizioneComponenteHardware = Trim(Me.TextBoxDescrizioneComponente.Text)

		' Whitespace-only input counts as empty because of the trim above.
		If Me.DescrizioneComponenteHardware <> "" Then

			Dim NDC As String

			' Any exception while reading the selected item's tag falls back to an empty class
			' code, and the insertion is still attempted with it.
			Try

				NDC = CStr(Me.ImageComboDriverClass.SelectedItem.Tag)

			Catch ex As Exception
				NDC = ""
			End Try

			Me.LogiXSP.SPHardwareComponenteHardwareAggiuntaManuale(NomeServer, NomeDataBase, False, Me.SIDOrganizzazioneCorrente, Me.SIDHardwareCorrente, NDC, Me.DescrizioneComponenteHardware)

			' The wrapper reports its outcome through ErroreProcedura and DescrizioneErrore, and
			' on failure the dialog stays open so the user can retry.
			If Not Me.LogiXSP.ErroreProcedura Then

				Me.ValoreRitorno = True

				Me.Close()

			Else

				MsgBox(Me.LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

			End If

		Else

			MsgBox(My.Resources.Impossibile_inserire_una_stringa_vuota, MsgBoxStyle.Critical, My.Resources.Attenzione)

		End If

	End Sub

End Class
