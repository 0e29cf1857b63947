' Loads a call's suspension and closure details from the database into this control's fields,
' labels and note boxes, then fills the combos of suspension types and repair types. Each method
' opens its own connection and reads the history row from up to four sources that return the same
' columns, moving to the next source only when running the previous query throws. If the first
' source that runs returns no row, the closed-calls view is queried once more. If the type list
' cannot be read, the combo shows a single access-denied entry and the matching action button is
' disabled. The connection is closed in a Finally block.
Imports LanleRix.Forms.Milestones
Imports LanleRix.ModuliStampa


Partial Public Class ModificaChiamata300
	Inherits System.Windows.Forms.UserControl

	''' <summary>
	''' Reads the suspension date, operator login, suspension type and notes for the call identified
	''' by SIDOrganizzazione, AnnoRiferimento and NumeroChiamata, stores them in the instance
	''' fields, shows them, and rebuilds ImageComboTipiSospensione with the current type selected.
	''' </summary>
	Public Sub CaricaDatiSospensioneChiamata()
		Dim myComm As SqlClient.SqlCommand
		Dim myReader As SqlClient.SqlDataReader
		Dim Errore As Boolean
		Dim SelectStr As String = ""
		Dim SelectStr2 As String = ""
		Dim SelectStr3 As String = ""
		Dim SelectStr4 As String = ""
		Dim SelectStr5 As String = ""
		' Vietato becomes True once the chain has fallen through to the closed-calls view, so an
		' empty result from that view does not trigger a second query on the same view.
		Dim Vietato As Boolean = False
		Dim Ripeti As Boolean = False
		Dim Prg As Integer
		Dim Voce As ImageControls.ImageControlItem

		' The button is enabled first, and only the access-denied branch below disables it. If the
		' connection cannot be opened, the method ends with the button enabled and no field, label
		' or combo changed.
		ButtonSospendiChiamata.Enabled = True
		Dim myConn As SqlClient.SqlConnection = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
		Try
			myConn.Open()
		Catch ex As Exception
			Errore = True
			Dim Stringa As String = ex.Message
		End Try
		If Not Errore Then
			Try
			' All four queries select the same four columns in the same order, so the single
			' reading block below can use ordinals 0 to 3 whichever source answered. The key
			' values are concatenated into the SQL text.
			SelectStr2 = "Select DataSospensione,"
			SelectStr2 &= " suser_sname(SIDOperatoreSospensione) as LoginOperatoreSospensione,"
			SelectStr2 &= " SIDSospensione, NoteSospensione"
			SelectStr2 &= " from StoricoChiamate"
			SelectStr2 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
			SelectStr2 &= "   and AnnoRiferimento = " & AnnoRiferimento
			SelectStr2 &= "   and NumeroChiamata = " & NumeroChiamata
			SelectStr3 = "Select DataSospensione,"
			SelectStr3 &= " suser_sname(SIDOperatoreSospensione) as LoginOperatoreSospensione,"
			SelectStr3 &= " SIDSospensione, NoteSospensione"
			SelectStr3 &= " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
			SelectStr3 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
			SelectStr3 &= "   and AnnoRiferimento = " & AnnoRiferimento
			SelectStr3 &= "   and NumeroChiamata = " & NumeroChiamata
			SelectStr4 = "Select DataSospensione,"
			SelectStr4 &= " suser_sname(SIDOperatoreSospensione) as LoginOperatoreSospensione,"
			SelectStr4 &= " SIDSospensione, NoteSospensione"
			SelectStr4 &= " from VWStoricoChiamateAssegnateAMe"
			SelectStr4 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
			SelectStr4 &= "   and AnnoRiferimento = " & AnnoRiferimento
			SelectStr4 &= "   and NumeroChiamata = " & NumeroChiamata
			SelectStr5 = "Select DataSospensione,"
			SelectStr5 &= " suser_sname(SIDOperatoreSospensione) as LoginOperatoreSospensione,"
			SelectStr5 &= " SIDSospensione, NoteSospensione"
			SelectStr5 &= " from VWStoricoChiamateChiuse"
			SelectStr5 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
			SelectStr5 &= "   and AnnoRiferimento = " & AnnoRiferimento
			SelectStr5 &= "   and NumeroChiamata = " & NumeroChiamata
			' Fallback chain: each next source is tried only if executing the previous one threw.
			' For example, if StoricoChiamate raises an error but
			' VWStoricoChiamateNonAssegnateEAssegnateAMe runs, the second query's result is used.
			' If all four throw, Errore stays True, no row is read, and the fields keep the values
			' they had before the call. Those values are what the labels then show.
			myComm = New SqlClient.SqlCommand(SelectStr2, myConn)
			Try
				myReader = myComm.ExecuteReader
			Catch ex As Exception
				Errore = True
				Dim Stringa As String = ex.Message
			End Try
			If Errore Then
				Errore = False
				myComm = New SqlClient.SqlCommand(SelectStr3, myConn)
				Try
					myReader = myComm.ExecuteReader
				Catch ex As Exception
					Errore = True
					Dim Stringa As String = ex.Message
				End Try
				If Errore Then
					Errore = False
					myComm = New SqlClient.SqlCommand(SelectStr4, myConn)
					Try
						myReader = myComm.ExecuteReader
					Catch ex As Exception
						Errore = True
						Dim Stringa As String = ex.Message
					End Try
					If Errore Then
						Errore = False
						Vietato = True
						myComm = New SqlClient.SqlCommand(SelectStr5, myConn)
						Try
							myReader = myComm.ExecuteReader
						Catch ex As Exception
							Errore = True
							Dim Stringa As String = ex.Message
						End Try
					End If
				End If
			End If
			' Only the first row is read. Any further rows for the same call number are ignored.
			If Not Errore Then
				With myReader
					If .HasRows Then
						.Read()
						Try
							' A date that cannot be read, for example a NULL, becomes DATA_DUMMY.
							' That marks the call as not suspended and resets the login, type and
							' notes below.
							DataSospensione = .GetDateTime(0)
						Catch
							DataSospensione = DATA_DUMMY
						End Try
						If DataSospensione <> DATA_DUMMY Then
							Try
								LoginOperatoreSospensione = Trim(.GetString(1))
							Catch
								' Placeholder shown when the operator login cannot be read as a
								' string.
								LoginOperatoreSospensione = "---\---"
							End Try
							SIDSospensione = .GetGuid(2)
							NoteSospensione = If(.IsDBNull(3), "", Trim(.GetString(3)))
						Else
							LoginOperatoreSospensione = ""
							DataSospensione = DATA_DUMMY
							SIDSospensione = GUID_NULLO
							NoteSospensione = ""
						End If
					Else
						' An empty result from any source other than the closed-calls view leads
						' to one more query on that view, since the call may appear only there.
						' When Vietato is True, that view has already answered, so no retry is
						' made.
						If Not Vietato Then
							Ripeti = True
						End If
					End If
					' The reader must be closed before another command runs on this connection.
					' Without multiple active result sets, a connection accepts only one open
					' reader.
					.Close()
				End With
				If Ripeti Then
					Errore = False
					myComm = New SqlClient.SqlCommand(SelectStr5, myConn)
					Try
						myReader = myComm.ExecuteReader
					Catch ex As Exception
						Errore = True
						Dim Stringa As String = ex.Message
					End Try
					If Not Errore Then
						With myReader
							If .HasRows Then
								.Read()
								Try
									DataSospensione = .GetDateTime(0)
								Catch
									DataSospensione = DATA_DUMMY
								End Try
								If DataSospensione <> DATA_DUMMY Then
									Try
										LoginOperatoreSospensione = Trim(.GetString(1))
									Catch
										LoginOperatoreSospensione = "---\---"
									End Try
									SIDSospensione = .GetGuid(2)
									NoteSospensione = If(.IsDBNull(3), "", Trim(.GetString(3)))
								Else
									LoginOperatoreSospensione = ""
									DataSospensione = DATA_DUMMY
									SIDSospensione = GUID_NULLO
									NoteSospensione = ""
								End If
							End If
							.Close()
						End With
					End If
				End If
			End If
			' Whether anything is displayed depends only on DataSospensione. DATA_DUMMY blanks
			' both labels and the notes box.
			If DataSospensione <> DATA_DUMMY Then
				LabelOperatoreSospensione2.Text = LoginOperatoreSospensione
				LabelDataSospensione2.Text = Format(DataSospensione, FormatoDataOraLunga_internal)
				TextBoxNoteSospensione.Text = NoteSospensione
			Else
				LabelOperatoreSospensione2.Text = ""
				LabelDataSospensione2.Text = ""
				TextBoxNoteSospensione.Text = ""
			End If
			Errore = False
			Prg = 0
			ImageComboTipiSospensione.Clear()
			' The administrative suspension is always the first entry, at index 0, tagged with
			' GUID_SISTEMA. The query below excludes GUID_SISTEMA, so that type is not listed
			' twice.
			Voce = New ImageControls.ImageControlItem
			Voce.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SOSPENSIONE)
			Voce.Text = My.Resources.Sospensione_amministrativa
			Voce.Tag = GUID_SISTEMA
			ImageComboTipiSospensione.AddItem(Voce)
			If SIDSospensione = GUID_SISTEMA Then
				ImageComboTipiSospensione.SelectedIndex = Prg
			End If
			If Not Errore Then
				' Prg holds the index the next added item will take. It starts at 1 after the
				' fixed entry, so the third row read lands at index 3 and is selected if its GUID
				' equals the call's type.
				Prg += 1
				SelectStr = "Select SIDSospensione, DescrizioneSospensione"
				SelectStr &= " from TipiSospensione"
				SelectStr &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
				SelectStr &= "   and SIDSospensione <> '" & GUID_SISTEMA.ToString & "'"
				SelectStr &= " order by DescrizioneSospensione"
				myComm = New SqlClient.SqlCommand(SelectStr, myConn)
				Try
					myReader = myComm.ExecuteReader
				Catch ex As Exception
					Errore = True
					Dim Stringa As String = ex.Message
				End Try
				If Not Errore Then
					With myReader
						If .HasRows Then
							Do While .Read
								' This local variable hides the field of the same name. The
								' comparison below uses Me.SIDSospensione to reach the value
								' loaded from the history row.
								Dim SIDSospensione As Guid = .GetGuid(0)
								DescrizioneSospensione = Trim(.GetString(1))
								Voce = New ImageControls.ImageControlItem
								Voce.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SOSPENSIONE)
								Voce.Text = DescrizioneSospensione
								Voce.Tag = SIDSospensione
								ImageComboTipiSospensione.AddItem(Voce)
								If SIDSospensione = Me.SIDSospensione Then
									ImageComboTipiSospensione.SelectedIndex = Prg
								End If
								Prg += 1
							Loop
						End If
						.Close()
					End With
				Else
					' When the type list cannot be read, the combo is rebuilt with one
					' access-denied entry tagged with the call's current type. That entry is
					' selected and suspending is disabled.
					ImageComboTipiSospensione.Clear()
					Voce = New ImageControls.ImageControlItem
					Voce.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SOSPENSIONE_VIETATA)
					Voce.Text = My.Resources.ACCESSO_NEGATO
					Voce.Tag = Me.SIDSospensione
					ImageComboTipiSospensione.AddItem(Voce)
					ImageComboTipiSospensione.SelectedIndex = 0
					ButtonSospendiChiamata.Enabled = False
				End If
			End If
			Finally
				' The Finally block runs on every exit from the Try, including exceptions raised
				' while reading fields. Those exceptions are not caught here and pass to the
				' caller after the connection is closed.
				If myReader IsNot Nothing Then myReader.Close()
				myConn.Close()
			End Try
		End If
	End Sub

	''' <summary>
	''' Same flow as CaricaDatiSospensioneChiamata, applied to the closure date, closing operator,
	''' repair type and repair notes, with ImageComboTipiRiparazione and ButtonChiudiChiamata.
	''' </summary>
	Public Sub CaricaDatiChiusuraChiamata()
		Dim myComm As SqlClient.SqlCommand
		Dim myReader As SqlClient.SqlDataReader
		Dim Errore As Boolean
		Dim SelectStr As String = ""
		Dim SelectStr2 As String = ""
		Dim SelectStr3 As String = ""
		Dim SelectStr4 As String = ""
		Dim SelectStr5 As String = ""
		Dim Vietato As Boolean = False
		Dim Ripeti As Boolean = False
		Dim Prg As Integer
		Dim Voce As ImageControls.ImageControlItem

		ButtonChiudiChiamata.Enabled = True
		Dim myConn As SqlClient.SqlConnection = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
		Try
			myConn.Open()
		Catch ex As Exception
			Errore = True
			Dim Stringa As String = ex.Message
		End Try
		If Not Errore Then
			Try
			' The four queries differ only in their source and return the same four columns, so
			' the ordinals 0 to 3 used below hold for each of them.
			SelectStr2 = "Select DataChiusura, suser_sname(SIDOperatoreChiusura) as LoginOperatoreChiusura,"
			SelectStr2 &= " SIDRiparazione, NoteRiparazione"
			SelectStr2 &= " from StoricoChiamate"
			SelectStr2 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
			SelectStr2 &= "   and AnnoRiferimento = " & AnnoRiferimento
			SelectStr2 &= "   and NumeroChiamata = " & NumeroChiamata
			SelectStr3 = "Select DataChiusura, suser_sname(SIDOperatoreChiusura) as LoginOperatoreChiusura,"
			SelectStr3 &= " SIDRiparazione, NoteRiparazione"
			SelectStr3 &= " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
			SelectStr3 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
			SelectStr3 &= "   and AnnoRiferimento = " & AnnoRiferimento
			SelectStr3 &= "   and NumeroChiamata = " & NumeroChiamata
			SelectStr4 = "Select DataChiusura, suser_sname(SIDOperatoreChiusura) as LoginOperatoreChiusura,"
			SelectStr4 &= " SIDRiparazione, NoteRiparazione"
			SelectStr4 &= " from VWStoricoChiamateAssegnateAMe"
			SelectStr4 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
			SelectStr4 &= "   and AnnoRiferimento = " & AnnoRiferimento
			SelectStr4 &= "   and NumeroChiamata = " & NumeroChiamata
			SelectStr5 = "Select DataChiusura, suser_sname(SIDOperatoreChiusura) as LoginOperatoreChiusura,"
			SelectStr5 &= " SIDRiparazione, NoteRiparazione"
			SelectStr5 &= " from VWStoricoChiamateChiuse"
			SelectStr5 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
			SelectStr5 &= "   and AnnoRiferimento = " & AnnoRiferimento
			SelectStr5 &= "   and NumeroChiamata = " & NumeroChiamata
			' Each source is tried only after the previous one threw. Reaching the fourth sets
			' Vietato, which prevents a repeat query on the closed-calls view when it returns no
			' row.
			myComm = New SqlClient.SqlCommand(SelectStr2, myConn)
			Try
				myReader = myComm.ExecuteReader
			Catch ex As Exception
				Errore = True
				Dim Stringa As String = ex.Message
			End Try
			If Errore Then
				Errore = False
				myComm = New SqlClient.SqlCommand(SelectStr3, myConn)
				Try
					myReader = myComm.ExecuteReader
				Catch ex As Exception
					Errore = True
					Dim Stringa As String = ex.Message
				End Try
				If Errore Then
					Errore = False
					myComm = New SqlClient.SqlCommand(SelectStr4, myConn)
					Try
						myReader = myComm.ExecuteReader
					Catch ex As Exception
						Errore = True
						Dim Stringa As String = ex.Message
					End Try
					If Errore Then
						Errore = False
						Vietato = True
						myComm = New SqlClient.SqlCommand(SelectStr5, myConn)
						Try
							myReader = myComm.ExecuteReader
						Catch ex As Exception
							Errore = True
							Dim Stringa As String = ex.Message
						End Try
					End If
				End If
			End If
			If Not Errore Then
				With myReader
					If .HasRows Then
						.Read()
						Try
							' An unreadable or NULL closure date becomes DATA_DUMMY, meaning not
							' closed, and the login, repair type and notes are reset.
							DataChiusura = .GetDateTime(0)
						Catch
							DataChiusura = DATA_DUMMY
						End Try
						If DataChiusura <> DATA_DUMMY Then
							Try
								LoginOperatoreChiusura = Trim(.GetString(1))
							Catch
								LoginOperatoreChiusura = "---\---"
							End Try
							SIDRiparazione = .GetGuid(2)
							NoteRiparazione = If(.IsDBNull(3), "", Trim(.GetString(3)))
						Else
							LoginOperatoreChiusura = ""
							DataChiusura = DATA_DUMMY
							SIDRiparazione = GUID_NULLO
							NoteRiparazione = ""
						End If
					Else
						If Not Vietato Then
							Ripeti = True
						End If
					End If
					' Closed before the retry query, because only one reader may be open on the
					' connection.
					.Close()
				End With
				' Example: the call is missing from StoricoChiamate's result but the query
				' succeeded. Ripeti is True, and VWStoricoChiamateChiuse is read into the same
				' fields.
				If Ripeti Then
					Errore = False
					myComm = New SqlClient.SqlCommand(SelectStr5, myConn)
					Try
						myReader = myComm.ExecuteReader
					Catch ex As Exception
						Errore = True
						Dim Stringa As String = ex.Message
					End Try
					If Not Errore Then
						With myReader
							If .HasRows Then
								.Read()
								Try
									DataChiusura = .GetDateTime(0)
								Catch
									DataChiusura = DATA_DUMMY
								End Try
								If DataChiusura <> DATA_DUMMY Then
									Try
										LoginOperatoreChiusura = Trim(.GetString(1))
									Catch
										LoginOperatoreChiusura = "---\---"
									End Try
									SIDRiparazione = .GetGuid(2)
									NoteRiparazione = If(.IsDBNull(3), "", Trim(.GetString(3)))
								Else
									LoginOperatoreChiusura = ""
									DataChiusura = DATA_DUMMY
									SIDRiparazione = GUID_NULLO
									NoteRiparazione = ""
								End If
							End If
							.Close()
						End With
					End If
				End If
			End If
			' A real closure date fills the labels in the long date-time format. DATA_DUMMY blanks
			' them.
			If DataChiusura <> DATA_DUMMY Then
				LabelOperatoreChiusura2.Text = LoginOperatoreChiusura
				LabelDataChiusura2.Text = Format(DataChiusura, FormatoDataOraLunga_internal)
				TextBoxNoteRiparazione.Text = NoteRiparazione
			Else
				LabelOperatoreChiusura2.Text = ""
				LabelDataChiusura2.Text = ""
				TextBoxNoteRiparazione.Text = ""
			End If
			' Unlike the suspension combo, there is no fixed system entry. Repair types are
			' indexed from 0, ordered by description, with GUID_SISTEMA excluded.
			Errore = False
			Prg = 0
			ImageComboTipiRiparazione.Clear()
			SelectStr = "Select SIDRiparazione, DescrizioneRiparazione"
			SelectStr &= " from TipiRiparazione"
			SelectStr &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
			SelectStr &= "   and SIDRiparazione <> '" & GUID_SISTEMA.ToString & "'"
			SelectStr &= " order by DescrizioneRiparazione"
			myComm = New SqlClient.SqlCommand(SelectStr, myConn)
			Try
				myReader = myComm.ExecuteReader
			Catch ex As Exception
				Errore = True
				Dim Stringa As String = ex.Message
			End Try
			If Not Errore Then
				With myReader
					If .HasRows Then
						Do While .Read
							' This local variable hides the field. Me.SIDRiparazione below is the
							' repair type read from the history row, and Prg is the index of the
							' item just added.
							Dim SIDRiparazione As Guid = .GetGuid(0)
							DescrizioneRiparazione = Trim(.GetString(1))
							Voce = New ImageControls.ImageControlItem
							Voce.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_RIPARAZIONE)
							Voce.Text = DescrizioneRiparazione
							Voce.Tag = SIDRiparazione
							ImageComboTipiRiparazione.AddItem(Voce)
							If SIDRiparazione = Me.SIDRiparazione Then
								ImageComboTipiRiparazione.SelectedIndex = Prg
							End If
							Prg += 1
						Loop
					End If
					.Close()
				End With
			Else
				' A failed type query replaces the list with a single access-denied entry at index
				' 0 and disables closing the call.
				ImageComboTipiRiparazione.Clear()
				Voce = New ImageControls.ImageControlItem
				Voce.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_RIPARAZIONE_VIETATA)
				Voce.Text = My.Resources.ACCESSO_NEGATO
				Voce.Tag = Me.SIDRiparazione
				ImageComboTipiRiparazione.AddItem(Voce)
				ImageComboTipiRiparazione.SelectedIndex = 0
				ButtonChiudiChiamata.Enabled = False
			End If
			Finally
				' The reader and connection are closed on every exit from the Try, including
				' exceptions from the field reads, which then reach the caller.
				If myReader IsNot Nothing Then myReader.Close()
				myConn.Close()
			End Try
		End If
	End Sub

End Class
