' Rebuilds the design-mode page surface from the element rows stored for the current print form
' and page. The routine empties the page panel and sizes the progress bar from a separate count.
' It then reads the element rows over a SQL Server connection and turns each row into an
' OggettoGrafico through CreaElementoStampa. Each element gets its image or decoded text, then the
' shared mouse handlers, and is placed on the panel. The instance fields ImmagineElemento_internal
' and TestoElemento_internal serve as scratch storage for each row's content, and elements
' reported as not compatible with the form type are listed in one dialog after all rows are read.
Imports System.Text
Imports System.IO
Partial Public Class ComposizionePaginaDiStampaDesignMode
	Inherits System.Windows.Forms.UserControl

#Region " Metodi "

#Region " Pagina "

#Region " Caricamento "

	''' <summary>
	''' The routine replaces whatever the panel currently holds, so it can be called again to reload
	''' the page. Its result is entirely side effects on PanelPagina, the progress bar and the two
	''' scratch fields.
	''' </summary>
	Public Sub PaginaCaricaElementiDesignMode()

		Dim ErrDescription As Boolean
		Dim DBConnection As SqlClient.SqlConnection
		Dim DBCommand As SqlClient.SqlCommand
		Dim DBDataReader As SqlClient.SqlDataReader = Nothing
		Dim DBExeption As String
		Dim Query As String
		Dim TestoBlockStr As String

		' I1 and C hold the high and low byte of each two-byte character decoded from the content
		' column.
		Dim I1, C As Byte
		Dim I As Integer
		Dim J As Integer
		Dim IIndex As Integer
		Dim ArrayByte() As Byte
		Dim StreamBlock As IO.MemoryStream
		Dim TipoElementoDaCaricare As LanleRix.StoredProcedures.TipoElementoModuloStampa
		Dim ElementoTop As Integer
		Dim ElementoLeft As Integer
		Dim ElementoWidth As Integer
		Dim ElementoHeight As Integer
		Dim ElementoResizableNS As Boolean
		Dim ElementoResizableWE As Boolean
		Dim FontName As String
		Dim FontSize As Byte
		Dim ForeColor As Integer
		Dim ForeColorTransparent As Boolean
		Dim BackColor As Integer
		Dim BackColorTransparent As Boolean
		Dim FontBold As Boolean
		Dim FontItalic As Boolean
		Dim FontUnderline As Boolean
		Dim FontHorizontalAlignment As Byte
		Dim FontVerticalAlignment As Byte
		Dim FontFormatString As String
		Dim RigheElemento As Byte
		Dim Border As Boolean

		Dim ElementoStampa As OggettoGrafico

		Dim SonoPresentiElementiElementoNonCompatibili As Boolean
		' Incompatible elements are keyed by element name, with the extended compatibility
		' description as the value.
		Dim ListaElementiNonCompatibili As SortedList(Of String, String)

		SonoPresentiElementiElementoNonCompatibili = False
		ListaElementiNonCompatibili = New SortedList(Of String, String)

		' Controls are disposed from the last index down because disposing a child removes it from
		' the collection, so a forward loop would skip entries.
		For IIndex = Me.PanelPagina.Controls.Count - 1 To 0 Step -1
			Me.PanelPagina.Controls(IIndex).Dispose()
		Next
		Me.PanelPagina.Controls.Clear()

		' The count must be at least the number of rows the query returns, because setting Value
		' above Maximum throws and would end the load through the Finally block.
		Me.ProgressBarCaricamentoESalvataggioDati_internal.Maximum = Me.PaginaContaElementiDaCaricareDesignMode()
		Me.ProgressBarCaricamentoESalvataggioDati_internal.Value = 0
		Me.ProgressBarCaricamentoESalvataggioDati_internal.Visible = True

		' A failed Open only sets the flag and keeps the message; the error box is shown by the
		' outer Else at the end.
		DBConnection = New SqlClient.SqlConnection(Me.LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
		Try
			DBConnection.Open()
		Catch ex As Exception
			ErrDescription = True
			DBExeption = ex.Message
		End Try
		Try
		If ErrDescription = False Then
			'Estrazione elementi
			Query = "Select CodiceElemento, ElementoTop, ElementoLeft, ElementoWidth, ElementoHeight, ResizableNS, ResizableWE, ImageElemento,"
			Query &= "   FontName, FontSize, ForeColor, ForeColorTransparent, BackColor, BackColorTransparent, FontBold, FontItalic,"
			Query &= "   FontUnderline, FontHorizontalAlignment, FontVerticalAlignment, FontFormatString, RigheElemento, Border"
			Query &= "   from ModuliStampaPagineElementi"
			' For databases older than 3.5.0 the WHERE clause has no organization filter; for
			' example version 3.4.9 selects by form and page identifiers only.
			If Me.VersioneDataBase_internal < New System.Version(3, 5, 0) Then
				Query &= " where SIDModuloStampa = @SIDModuloStampa"
				Query &= "   and SIDPagina = @SIDPagina"
			Else
				Query &= " where SIDOrganizzazione = @SIDOrganizzazione"
				Query &= "   and SIDModuloStampa = @SIDModuloStampa"
				Query &= "   and SIDPagina = @SIDPagina"
			End If

			DBCommand = New SqlClient.SqlCommand(Query, DBConnection)
			' All three parameters are bound as strings on both branches; on the pre-3.5.0 branch
			' @SIDOrganizzazione is bound but not referenced by the query text.
			DBCommand.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal.ToString)
			DBCommand.Parameters.AddWithValue("@SIDModuloStampa", Me.SIDModuloStampa_internal.ToString)
			DBCommand.Parameters.AddWithValue("@SIDPagina", Me.SIDPagina_internal.ToString)
			DBDataReader = Nothing
			Try
				DBDataReader = DBCommand.ExecuteReader
			Catch ex As Exception
				ErrDescription = True
				DBExeption = ex.Message
			End Try
			If ErrDescription = False Then
				With DBDataReader
					If .HasRows = True Then
						' IIndex is reused here as the row counter that drives the progress bar.
						IIndex = 0
						Do While .Read = True
							IIndex += 1
							' The flag is reset for each row, so one unreadable row shows its
							' message and is skipped without stopping the rows after it.
							ErrDescription = False
							Me.ProgressBarCaricamentoESalvataggioDati_internal.Value = IIndex
							' Columns are read by ordinal, so these reads must follow the SELECT
							' list exactly; adding or moving a column there shifts every later
							' index.
							I = 0
							' Column 0 is read as Int16 and cast to the element-type enum; a
							' column of another SQL type would make GetInt16 throw.
							TipoElementoDaCaricare = CType(.GetInt16(I), LanleRix.StoredProcedures.TipoElementoModuloStampa) : I += 1
							ElementoTop = .GetInt32(I) : I += 1
							ElementoLeft = .GetInt32(I) : I += 1
							ElementoWidth = .GetInt32(I) : I += 1
							ElementoHeight = .GetInt32(I) : I += 1
							ElementoResizableNS = .GetBoolean(I) : I += 1
							ElementoResizableWE = .GetBoolean(I)
							StreamBlock = New IO.MemoryStream
							I += 1
							' The content column at ordinal 7 is copied into the stream; a value
							' that is not a byte array, such as DBNull, fails the cast and marks
							' the row as failed, so no element is built for it.
							Try
								ArrayByte = CType(.GetValue(I), Byte())
								StreamBlock.Write(ArrayByte, 0, ArrayByte.Length)
							Catch ex As Exception
								ErrDescription = True
								DBExeption = ex.Message
							End Try
							I += 1
							' Font name and format string are trimmed, so trailing padding from
							' the stored values does not reach the element.
							FontName = Trim(.GetString(I)) : I += 1
							FontSize = .GetByte(I) : I += 1
							ForeColor = .GetInt32(I) : I += 1
							ForeColorTransparent = .GetBoolean(I) : I += 1
							BackColor = .GetInt32(I) : I += 1
							BackColorTransparent = .GetBoolean(I) : I += 1
							FontBold = .GetBoolean(I) : I += 1
							FontItalic = .GetBoolean(I) : I += 1
							FontUnderline = .GetBoolean(I) : I += 1
							FontHorizontalAlignment = .GetByte(I) : I += 1
							FontVerticalAlignment = .GetByte(I) : I += 1
							FontFormatString = Trim(.GetString(I)) : I += 1
							RigheElemento = .GetByte(I) : I += 1
							Border = .GetBoolean(I)

							If ErrDescription = False Then
								' The factory picks the concrete element from the database version
								' and element type, and InizializzaOggetto prepares it for the
								' current form type before any content is set.
								ElementoStampa = CreaElementoStampa(Me.VersioneDataBase_internal, TipoElementoDaCaricare)
								ElementoStampa.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
								Select Case TipoElementoDaCaricare
									Case LanleRix.StoredProcedures.TipoElementoModuloStampa.Immagine
										Try
											' The previous image is released before the new one is
											' loaded; a failure is ignored, which covers the field
											' being Nothing before the first image.
											Me.ImmagineElemento_internal.Dispose()
										Catch ex As Exception
										End Try
										' Write left the position at the end of the data, so the
										' stream is rewound before the image is decoded.
										StreamBlock.Position = 0
										Try
											Me.ImmagineElemento_internal = Image.FromStream(StreamBlock)
										Catch ex As Exception
										End Try
										ElementoStampa.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
										ElementoStampa.ImpostaImmagineManuale(Me.ImmagineElemento_internal)
										ElementoStampa.ResizableNS = ElementoResizableNS
										ElementoStampa.ResizableWE = ElementoResizableWE
										ElementoStampa.Left = ElementoLeft
										ElementoStampa.Top = ElementoTop
										ElementoStampa.Width = ElementoWidth
										ElementoStampa.Height = ElementoHeight
										ElementoStampa.Border = Border

									Case LanleRix.StoredProcedures.TipoElementoModuloStampa.EtichettaStatica
										Me.TestoElemento_internal = ""
										StreamBlock.Position = 0
										' Text is stored as two bytes per character, high byte
										' first: bytes 1 and 2 give ChrW(1*256 Or 2) = ChrW(258).
										' For a 6-byte stream the bound is Int(5/2)*2 = 4, so J
										' takes 0, 2 and 4 and the guard lets pairs be read only
										' at 0 and 2, giving two characters. For an empty stream
										' the bound is Int(-1/2)*2 = -2, the loop does not run and
										' the text stays empty.
										For J = 0 To (Int((StreamBlock.Length - 1) / 2) * 2) Step 2
											If J < (Int((StreamBlock.Length - 1) / 2) * 2) Then
												I1 = CByte(StreamBlock.ReadByte)
												C = CByte(StreamBlock.ReadByte)
												Me.TestoElemento_internal &= ChrW(I1 * 256 Or C)
											End If
										Next
										ElementoStampa.ImpostaTestoManuale(Me.TestoElemento_internal)

									Case LanleRix.StoredProcedures.TipoElementoModuloStampa.DatoGenerico
										Me.TestoElemento_internal = ""
										StreamBlock.Position = 0
										' The text is decoded with the same two-byte loop as the
										' static label.
										For J = 0 To (Int((StreamBlock.Length - 1) / 2) * 2) Step 2
											If J < (Int((StreamBlock.Length - 1) / 2) * 2) Then
												I1 = CByte(StreamBlock.ReadByte)
												C = CByte(StreamBlock.ReadByte)
												Me.TestoElemento_internal &= ChrW(I1 * 256 Or C)
											End If
										Next
										' For generic data the decoded text goes into SitoRadice,
										' not into the element's text; size and font are applied
										' in the second Select according to the element's virtual
										' type.
										ElementoStampa.SitoRadice = Me.TestoElemento_internal
										ElementoStampa.FontFormatString = FontFormatString
										ElementoStampa.Left = ElementoLeft
										ElementoStampa.Top = ElementoTop
										ElementoStampa.Border = Border

									Case LanleRix.StoredProcedures.TipoElementoModuloStampa.DatoSpeciale
										Me.TestoElemento_internal = ""
										StreamBlock.Position = 0
										' The text is decoded with the same two-byte loop and used
										' the same way as for generic data.
										For J = 0 To (Int((StreamBlock.Length - 1) / 2) * 2) Step 2
											If J < (Int((StreamBlock.Length - 1) / 2) * 2) Then
												I1 = CByte(StreamBlock.ReadByte)
												C = CByte(StreamBlock.ReadByte)
												Me.TestoElemento_internal &= ChrW(I1 * 256 Or C)
											End If
										Next
										ElementoStampa.SitoRadice = Me.TestoElemento_internal
										ElementoStampa.FontFormatString = FontFormatString
										ElementoStampa.Left = ElementoLeft
										ElementoStampa.Top = ElementoTop
										ElementoStampa.Border = Border

									Case LanleRix.StoredProcedures.TipoElementoModuloStampa.RichTextBoxStatica
										Me.TestoElemento_internal = ""
										StreamBlock.Position = 0
										' The text is decoded with the same two-byte loop and set
										' as the element's manual text.
										For J = 0 To (Int((StreamBlock.Length - 1) / 2) * 2) Step 2
											If J < (Int((StreamBlock.Length - 1) / 2) * 2) Then
												I1 = CByte(StreamBlock.ReadByte)
												C = CByte(StreamBlock.ReadByte)
												Me.TestoElemento_internal &= ChrW(I1 * 256 Or C)
											End If
										Next
										ElementoStampa.ImpostaTestoManuale(Me.TestoElemento_internal)

									' Other element types get no content, but they still go
									' through the compatibility check and placement below.
									Case Else

								End Select
								' Compatibility is judged by the element itself against the form
								' type given to InizializzaOggetto. A second element with the same
								' name makes Add throw; the exception is swallowed, so only the
								' first description for that name is kept.
								If ElementoStampa.CompatibilitàConModulo <> TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE Then
									SonoPresentiElementiElementoNonCompatibili = True
									Try
										ListaElementiNonCompatibili.Add(ElementoStampa.NomeElemento, ElementoStampa.DescrizioneCompatibilitàEstesa)
									Catch ex As Exception
									End Try
								End If
								' Placement depends on the element's virtual type, not the stored
								' element type. An element whose virtual type reaches Case Else
								' gets no mouse handlers and is never added to the panel.
								Select Case ElementoStampa.TipoElementoVirtuale

									Case TipoElementoVirtuale.IMMAGINE
										' The shared mouse handlers give every placed element the
										' same drag behaviour, and the SizeAll cursor shows that
										' it can be moved.
										AddHandler ElementoStampa.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
										AddHandler ElementoStampa.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
										AddHandler ElementoStampa.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
										ElementoStampa.Cursor = Cursors.SizeAll
										ElementoStampa.ResizableNS = ElementoResizableNS
										ElementoStampa.ResizableWE = ElementoResizableWE
										ElementoStampa.Left = ElementoLeft
										ElementoStampa.Top = ElementoTop
										ElementoStampa.Width = ElementoWidth
										ElementoStampa.Height = ElementoHeight
										Me.PanelPagina.Controls.Add(ElementoStampa)

									' Tables take their width from the row but not their height.
									' Colours come from the stored ARGB integers through
									' Color.FromArgb, and the alignment bytes are cast straight to
									' the alignment enums.
									Case TipoElementoVirtuale.TABELLA
										AddHandler ElementoStampa.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
										AddHandler ElementoStampa.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
										AddHandler ElementoStampa.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
										ElementoStampa.Cursor = Cursors.SizeAll
										ElementoStampa.ResizableNS = ElementoResizableNS
										ElementoStampa.ResizableWE = ElementoResizableWE
										ElementoStampa.Left = ElementoLeft
										ElementoStampa.Top = ElementoTop
										ElementoStampa.Width = ElementoWidth
										ElementoStampa.FontName = FontName
										ElementoStampa.FontSize = FontSize
										ElementoStampa.FontForeColor = System.Drawing.Color.FromArgb(ForeColor)
										ElementoStampa.FontBackColor = System.Drawing.Color.FromArgb(BackColor)
										ElementoStampa.FontBold = FontBold
										ElementoStampa.FontItalic = FontItalic
										ElementoStampa.FontUnderline = FontUnderline
										ElementoStampa.FontHorizontalAlignment = CType(FontHorizontalAlignment, TipoAllineamentoOrizzontale)
										ElementoStampa.FontVerticalAlignment = CType(FontVerticalAlignment, TipoAllineamentoVerticale)
										ElementoStampa.FontFormatString = FontFormatString
										ElementoStampa.RigheElemento = RigheElemento
										ElementoStampa.Border = Border
										Me.PanelPagina.Controls.Add(ElementoStampa)

									' Text boxes, rich text boxes and suspended HTML boxes all
									' receive the full set of stored geometry and font values.
									Case TipoElementoVirtuale.TEXTBOX
										AddHandler ElementoStampa.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
										AddHandler ElementoStampa.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
										AddHandler ElementoStampa.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
										ElementoStampa.Cursor = Cursors.SizeAll
										ElementoStampa.ResizableNS = ElementoResizableNS
										ElementoStampa.ResizableWE = ElementoResizableWE
										ElementoStampa.Left = ElementoLeft
										ElementoStampa.Top = ElementoTop
										ElementoStampa.Width = ElementoWidth
										ElementoStampa.Height = ElementoHeight
										ElementoStampa.FontName = FontName
										ElementoStampa.FontSize = FontSize
										ElementoStampa.FontForeColor = System.Drawing.Color.FromArgb(ForeColor)
										ElementoStampa.FontBackColor = System.Drawing.Color.FromArgb(BackColor)
										ElementoStampa.FontBold = FontBold
										ElementoStampa.FontItalic = FontItalic
										ElementoStampa.FontUnderline = FontUnderline
										ElementoStampa.FontHorizontalAlignment = CType(FontHorizontalAlignment, TipoAllineamentoOrizzontale)
										ElementoStampa.FontVerticalAlignment = CType(FontVerticalAlignment, TipoAllineamentoVerticale)
										ElementoStampa.FontFormatString = FontFormatString
										ElementoStampa.RigheElemento = RigheElemento
										ElementoStampa.Border = Border
										Me.PanelPagina.Controls.Add(ElementoStampa)

									Case TipoElementoVirtuale.RICHTEXTBOX
										AddHandler ElementoStampa.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
										AddHandler ElementoStampa.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
										AddHandler ElementoStampa.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
										ElementoStampa.Cursor = Cursors.SizeAll
										ElementoStampa.ResizableNS = ElementoResizableNS
										ElementoStampa.ResizableWE = ElementoResizableWE
										ElementoStampa.Left = ElementoLeft
										ElementoStampa.Top = ElementoTop
										ElementoStampa.Width = ElementoWidth
										ElementoStampa.Height = ElementoHeight
										ElementoStampa.FontName = FontName
										ElementoStampa.FontSize = FontSize
										ElementoStampa.FontForeColor = System.Drawing.Color.FromArgb(ForeColor)
										ElementoStampa.FontBackColor = System.Drawing.Color.FromArgb(BackColor)
										ElementoStampa.FontBold = FontBold
										ElementoStampa.FontItalic = FontItalic
										ElementoStampa.FontUnderline = FontUnderline
										ElementoStampa.FontHorizontalAlignment = CType(FontHorizontalAlignment, TipoAllineamentoOrizzontale)
										ElementoStampa.FontVerticalAlignment = CType(FontVerticalAlignment, TipoAllineamentoVerticale)
										ElementoStampa.FontFormatString = FontFormatString
										ElementoStampa.RigheElemento = RigheElemento
										ElementoStampa.Border = Border
										Me.PanelPagina.Controls.Add(ElementoStampa)

									Case TipoElementoVirtuale.SOSPESO_HTMLTEXTBOX
										AddHandler ElementoStampa.MouseDown, AddressOf Me.OggettoGrafico_MouseDown
										AddHandler ElementoStampa.MouseMove, AddressOf Me.OggettoGrafico_MouseMove
										AddHandler ElementoStampa.MouseUp, AddressOf Me.OggettoGrafico_MouseUp
										ElementoStampa.Cursor = Cursors.SizeAll
										ElementoStampa.ResizableNS = ElementoResizableNS
										ElementoStampa.ResizableWE = ElementoResizableWE
										ElementoStampa.Left = ElementoLeft
										ElementoStampa.Top = ElementoTop
										ElementoStampa.Width = ElementoWidth
										ElementoStampa.Height = ElementoHeight
										ElementoStampa.FontName = FontName
										ElementoStampa.FontSize = FontSize
										ElementoStampa.FontForeColor = System.Drawing.Color.FromArgb(ForeColor)
										ElementoStampa.FontBackColor = System.Drawing.Color.FromArgb(BackColor)
										ElementoStampa.FontBold = FontBold
										ElementoStampa.FontItalic = FontItalic
										ElementoStampa.FontUnderline = FontUnderline
										ElementoStampa.FontHorizontalAlignment = CType(FontHorizontalAlignment, TipoAllineamentoOrizzontale)
										ElementoStampa.FontVerticalAlignment = CType(FontVerticalAlignment, TipoAllineamentoVerticale)
										ElementoStampa.FontFormatString = FontFormatString
										ElementoStampa.RigheElemento = RigheElemento
										ElementoStampa.Border = Border
										Me.PanelPagina.Controls.Add(ElementoStampa)

									Case Else

								End Select
							Else
								' A row whose content could not be read shows its message and
								' builds no element; the loop then moves on to the next row.
								MsgBox(DBExeption, MsgBoxStyle.Critical, My.Resources.Attenzione)
							End If
							' The stream is closed for each row, whether or not an element was
							' built.
							StreamBlock.Close()
						Loop
						' The dialog appears once, after all rows are read, and only when at least
						' one incompatible element was found; with no rows it never appears.
						If SonoPresentiElementiElementoNonCompatibili = True Then
							Dim FormListaElementiNonCompatibili As FormListaElementiStampaNonCompatibili
							FormListaElementiNonCompatibili = New FormListaElementiStampaNonCompatibili
							FormListaElementiNonCompatibili.ShowDialogConDati(ListaElementiNonCompatibili)
						End If
					End If
				End With
			Else
				' This branch reports a failure of the query itself; a failure to open the
				' connection is reported by the outer Else below.
				MsgBox(DBExeption, MsgBoxStyle.Critical, My.Resources.Attenzione)
			End If
		Else
			MsgBox(DBExeption, MsgBoxStyle.Critical, My.Resources.Attenzione)
		End If
		Finally
			' The reader is closed before the connection, on both the rows and no-rows paths and
			' when a read throws; the progress bar is hidden on every path.
			If DBDataReader IsNot Nothing Then DBDataReader.Close()
			' Closing a connection that never opened does not throw, so this line also runs safely
			' after a failed Open.
			DBConnection.Close()
			Me.ProgressBarCaricamentoESalvataggioDati_internal.Visible = False
		End Try
	End Sub

#End Region

#End Region

#End Region

End Class
