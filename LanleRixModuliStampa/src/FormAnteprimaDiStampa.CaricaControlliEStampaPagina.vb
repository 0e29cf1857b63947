' Renders one stored page of a print template onto the graphics of a PrintPageEventArgs, for
' preview or for real printing. Each element row read from the database becomes a graphic object
' built by FunzioniDiStampa. The object is filled from its own stored bytes or from form fields
' that the RecuperaDatiIniziali routines populate, then it receives the row's box and font
' settings, is drawn and is disposed. Those routines write into fields the form keeps for the
' whole page, so an element can rely on keys left by an earlier one. SwStampaAnteprima decides
' whether the record loads run at all.
Imports System.IO
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures

Partial Public Class FormAnteprimaDiStampa
    Inherits System.Windows.Forms.Form

#Region "Funzioni Friend e Public"


    ''' <summary>
    ''' Draws one page of a print template into e. The template is SIDModuloStampa, a field of the
    ''' form; the page is SIDPagina. The elements are read from ModuliStampaPagineElementi and
    ''' built, filled and drawn one row at a time on a connection opened for this call. The result
    ''' is False when the connection, the query or the stored bytes of any element failed. A failed
    ''' query or element shows a message box, while a failed Open shows none. Elements that
    ''' TipoModulo cannot use are collected and listed in a dialog once the page has been drawn.
    ''' OggettoNumeroPagina supplies the page number element and the repeated-page number handed to
    ''' the list elements.
    ''' </summary>
    Public Function CaricaControlliEStampaPagina(ByRef OggettoNumeroPagina As OggettoNumeroPagina, _
                                                 SIDPagina As Guid, _
                                                 ByRef e As System.Drawing.Printing.PrintPageEventArgs) As Boolean

        ' ************************************************************************************************
        ' * Se lo Store Procedures non ha riportato errori,
        ' * carica in memoria e stampa la pagina registrata nel database per questo Modulo di Stampa
        ' * it return value is true on success or false on error.
        ' * Gli oggetti strutturati ripetuti vengono riportati con numero di pagina incrementale. 
        ' * Gestisce l'intera collezione. 
        ' ************************************************************************************************

        Dim Errore As Boolean = False
        ' Row-level failure flag. It is reset to False at the top of every row and set only when
        ' that row's ImageElemento bytes cannot be read. It alone decides whether the row is built
        ' and drawn or replaced by a message box.
        Dim ErroreRiga As Boolean
        ' Message of the most recent caught failure. The query and row message boxes display it,
        ' and a later failure overwrites an earlier one, so each box shows the error of its own
        ' step.
        Dim StringaErrore As String = ""
        ' Built once by appending fixed fragments. Both keys travel as parameters rather than as
        ' text inside the statement.
        Dim StringaSql As String = ""
        ' Shared by the TESTO, TESTO_CON_CODIFICA_UNICODE and the two QR code cases. Each of them
        ' resets it before decoding, so text from an earlier row does not carry into a later one.
        Dim TestoElemento As String = ""
        ' These hold one byte each. The loop bound keeps them from ever receiving the -1 that
        ' ReadByte returns at the end of the stream.
        Dim ByteAlto As Byte
        ' Low byte of each two-byte pair. Combined with ByteAlto it forms one UTF-16 code unit.
        Dim ByteBasso As Byte
        ' Read from a smallint column. The same value picks the class CreaElementoStampa builds
        ' and the case taken in the data Select, so both must follow the same numbering.
        Dim CodiceElemento As Short
        ' The four box values are copied onto the object only in the drawing Select, after any
        ' data has been generated. They are passed as stored, with no scaling in this method.
        Dim OggettoTop As Integer
        Dim OggettoLeft As Integer
        Dim OggettoWidth As Integer
        Dim OggettoHeight As Integer
        ' Resize flags copied to the object in every drawing branch, images included.
        Dim ResizableNS As Boolean
        Dim ResizableWE As Boolean

        ' FontName down to Border are applied only by the table and text branches of the drawing
        ' Select. An element that resolves to IMMAGINE ignores them.
        Dim FontName As String = ""
        Dim FontSize As Byte
        ' Signed Int32 holding an ARGB value. It becomes a Color only when a table or text object
        ' is drawn.
        Dim ForeColor As Integer
        ' The transparency flags travel separately from the colours, so the object receives both a
        ' colour with its own alpha and a flag.
        Dim ForeColorTransparent As Boolean
        Dim BackColor As Integer
        Dim BackColorTransparent As Boolean
        Dim FontBold As Boolean
        Dim FontItalic As Boolean
        Dim FontUnderline As Boolean
        ' Alignment codes passed through unchanged. What each number means is decided by the
        ' object that draws the text.
        Dim FontHorizontalAlignment As Byte
        Dim FontVerticalAlignment As Byte
        ' Used in three places: it is handed to InizializzaOggetto, it is set again on table and
        ' text objects before drawing, and in the QR code cases its leading number becomes the
        ' code size.
        Dim FontFormatString As String = ""
        ' Row count from the template. It is handed to the object right after the object is built,
        ' and again in the TABELLA branch.
        Dim RigheElemento As Byte
        ' Border flag, copied only in the table and text branches.
        Dim Border As Boolean
        ' Column ordinal shared by all the typed getters in the loop. It runs from 0 to 21 on each
        ' row.
        Dim Counter As Integer

        ' Holds the object for the current row. It is reassigned on every row, and some data cases
        ' swap it for a different class before the drawing step.
        Dim OggettoGrafico As OggettoGrafico
        ' Kept across rows so that the previous image can be disposed when the next IMMAGINE row
        ' arrives. Within this method that is the only place it is disposed.
        Dim Immagine As Image
        ' Receives the raw ImageElemento value of the row. When that read fails, the array keeps
        ' the previous row's bytes, but the row is then skipped, so those bytes are not used.
        Dim ImageBytes() As Byte

        ' Set as soon as any element is incompatible, even when the Add below drops it as a
        ' repeat.
        Dim SwElementiNonCompatibili As Boolean = False
        ' Keyed by NomeElemento, so the dialog lists incompatible elements in name order, each
        ' once.
        Dim ListaElementiNonCompatibili As SortedList(Of String, String) = New SortedList(Of String, String)

        ' The connection string is built from the form's NomeServer and NomeDatabase; each call
        ' opens its own connection.
        Dim MyConnection As SqlConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        ' Open is guarded on its own, so a connection failure sets Errore and skips the query, the
        ' loop and both message boxes.
        Try
            MyConnection.Open()
        Catch ex As Exception
            ' A failed Open shows no message here; the caller sees only the False return.
            Errore = True
            ' On this path the message is stored, but no code after it displays it.
            StringaErrore = ex.Message
        End Try

        ' Everything from the query to the closing of the connection runs only when Open
        ' succeeded. Otherwise the function goes straight to its result and returns False.
        If Errore = False Then

            ' The select list is the contract with the ordinal reads in the loop. CodiceElemento
            ' is ordinal 0, followed by the four box columns at 1 to 4.
            StringaSql = "select CodiceElemento, ElementoTop, ElementoLeft,"
            ' ResizableNS and ResizableWE are ordinals 5 and 6. ImageElemento, ordinal 7, holds
            ' image bytes, UTF-16 text or QR code text, depending on the element code.
            StringaSql = StringaSql + " ElementoWidth, ElementoHeight, ResizableNS, ResizableWE, ImageElemento,"
            ' FontName is ordinal 8, FontSize 9, ForeColor 10 and ForeColorTransparent 11.
            StringaSql = StringaSql + " FontName, FontSize, ForeColor, ForeColorTransparent,"
            ' BackColor is ordinal 12, BackColorTransparent 13, FontBold 14 and FontItalic 15.
            StringaSql = StringaSql + " BackColor, BackColorTransparent, FontBold, FontItalic,"
            ' FontUnderline is ordinal 16, followed by the two alignments at 17 and 18.
            StringaSql = StringaSql + " FontUnderline, FontHorizontalAlignment, FontVerticalAlignment,"
            ' FontFormatString is ordinal 19, RigheElemento 20 and Border 21, the last ordinal
            ' read.
            StringaSql = StringaSql + " FontFormatString, RigheElemento, Border"
            ' Each row of this table is one element placed on one page of one template.
            StringaSql = StringaSql + " from ModuliStampaPagineElementi"
            ' Only the template held in the form field is read. A page key that belongs to another
            ' template matches no rows, and the page is then drawn empty.
            StringaSql = StringaSql + " where SIDModuloStampa = @SIDModuloStampa"
            ' Together with the template key, this limits the result to the single page being
            ' drawn. Other pages of the same template are read by other calls.
            StringaSql = StringaSql + "   and SIDPagina = @SIDPagina"
            ' Rows come back in descending OrdineZ and each one is drawn on the same page in that
            ' order, over the ones drawn before it. The element with the lowest OrdineZ is
            ' therefore painted last and ends up on top. Reversing the sort reverses the stacking.
            StringaSql = StringaSql + " order by OrdineZ desc"

            ' No CommandTimeout is set, so the command keeps the SqlCommand default.
            ' ConnectionTimeOut_internal is only handed to the data objects built below.
            Dim cmd As New SqlCommand(StringaSql, MyConnection)
            ' SIDModuloStampa is a field of the form, not a parameter of this method. AddWithValue
            ' with a Guid sends it as uniqueidentifier.
            cmd.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampa_internal)
            ' The page key comes from the method argument, while the template key above comes from
            ' the form.
            cmd.Parameters.AddWithValue("@SIDPagina", SIDPagina)
            ' Assigned only when ExecuteReader succeeds, and read only on that path.
            Dim Reader As SqlDataReader

            Try
                ' Returns a forward-only reader over the element rows. A failure here, for example
                ' a missing column, goes to the Catch.
                Reader = cmd.ExecuteReader()
            Catch ex As Exception
                ' When the query fails, the message is shown after the With block and the
                ' connection is still closed.
                Errore = True
                StringaErrore = ex.Message
            End Try

            ' Only a successful ExecuteReader reaches the loop.
            If Errore = False Then

                ' Every dotted call inside this With, from .HasRows to the .Close in the Finally,
                ' goes to Reader.
                With Reader
                    ' The Try has a Finally but no Catch. An exception from a typed getter,
                    ' CreaElementoStampa, a data load or a drawing call still closes the reader
                    ' and the connection. It then leaves the method, so the caller gets the
                    ' exception instead of a False result, and no message box is shown.
                    Try

                    ' With no rows nothing is drawn, no dialog appears and the function returns
                    ' True.
                    If .HasRows = True Then

                        ' Each Read moves to the next element row in the order set by the query.
                        ' The loop ends when Read returns False after the last one.
                        Do While .Read
                            ' Reset per row, so one unreadable row does not stop the rows after it
                            ' from being built and drawn.
                            ErroreRiga = False

                            ' Counter is the column ordinal and restarts at 0 on every row. Each
                            ' getter must stay in the same position as its column in the select
                            ' list above: 22 columns, from CodiceElemento at 0 to Border at 21.
                            ' Adding, removing or moving a column means moving the matching read
                            ' and every read after it.
                            Counter = 0

                            ' The typed getters do no conversion. Each column must hold exactly
                            ' the matching SQL type: smallint for GetInt16, int for GetInt32,
                            ' tinyint for GetByte, bit for GetBoolean and a character type for
                            ' GetString. It must also not be NULL, or the getter throws. Of all
                            ' these reads, only the ImageElemento one below catches its own
                            ' failure.
                            CodiceElemento = .GetInt16(Counter)
                            Counter = Counter + 1
                            ' Worked example: a row with ElementoTop 100, ElementoLeft 50,
                            ' ElementoWidth 200 and ElementoHeight 30 gives a drawn object with
                            ' Left 50, Top 100, Width 200 and Height 30. The four box columns are
                            ' read as Int32, so they must be int.
                            OggettoTop = .GetInt32(Counter)
                            Counter = Counter + 1
                            OggettoLeft = .GetInt32(Counter)
                            Counter = Counter + 1
                            OggettoWidth = .GetInt32(Counter)
                            Counter = Counter + 1
                            OggettoHeight = .GetInt32(Counter)
                            Counter = Counter + 1
                            ' The resize flags are bit columns at ordinals 5 and 6.
                            ResizableNS = .GetBoolean(Counter)
                            Counter = Counter + 1
                            ResizableWE = .GetBoolean(Counter)
                            ' A new stream for each row, so the text and image cases see only this
                            ' row's bytes.
                            Dim MemoryStream As New MemoryStream
                            ' Counter moves to 7 outside the Try, and the next increment also sits
                            ' outside it. The reads after ImageElemento therefore stay at their
                            ' ordinals even when this read fails.
                            Counter = Counter + 1
                            Try
                                ' GetValue returns Object. The implicit conversion to a Byte array
                                ' works for a binary column and throws for a NULL one, since
                                ' DBNull is not a byte array. A failure here sets Errore, and this
                                ' row is then neither built nor drawn.
                                ImageBytes = .GetValue(Counter)
                                ' The bytes are copied into a stream that belongs to this row
                                ' only. The image case hands that stream to Image.FromStream, and
                                ' the text and QR code cases read it back as characters.
                                MemoryStream.Write(ImageBytes, 0, ImageBytes.Length)
                            Catch ex As Exception
                                ' Errore is not reset later in the call, so one unreadable row
                                ' makes the function return False even if every later row draws.
                                Errore = True
                                ErroreRiga = True
                                StringaErrore = ex.Message
                            End Try
                            ' Counter is now 8, the FontName ordinal, whatever happened in the
                            ' Try.
                            Counter = Counter + 1
                            ' Trim removes spaces around the stored value, so a name padded to the
                            ' column width still matches.
                            FontName = .GetString(Counter).Trim
                            Counter = Counter + 1
                            ' FontSize, the two alignments and RigheElemento are Bytes, 0 to 255,
                            ' read from tinyint columns.
                            FontSize = .GetByte(Counter)
                            Counter = Counter + 1
                            ' ForeColor is read as Int32 and kept raw until a text or table object
                            ' is drawn.
                            ForeColor = .GetInt32(Counter)
                            Counter = Counter + 1
                            ' ForeColorTransparent is ordinal 11. BackColor and its flag follow at
                            ' 12 and 13.
                            ForeColorTransparent = .GetBoolean(Counter)
                            Counter = Counter + 1
                            BackColor = .GetInt32(Counter)
                            Counter = Counter + 1
                            BackColorTransparent = .GetBoolean(Counter)
                            Counter = Counter + 1
                            ' The three style flags sit at ordinals 14 to 16.
                            FontBold = .GetBoolean(Counter)
                            Counter = Counter + 1
                            FontItalic = .GetBoolean(Counter)
                            Counter = Counter + 1
                            FontUnderline = .GetBoolean(Counter)
                            Counter = Counter + 1
                            ' Both alignments are tinyint columns, at ordinals 17 and 18.
                            FontHorizontalAlignment = .GetByte(Counter)
                            Counter = Counter + 1
                            FontVerticalAlignment = .GetByte(Counter)
                            Counter = Counter + 1
                            ' Trimmed like FontName, so trailing padding from a fixed-width column
                            ' does not reach InizializzaOggetto, the drawn object or the Val parse
                            ' in the QR code cases.
                            FontFormatString = .GetString(Counter).Trim
                            Counter = Counter + 1
                            ' Ordinal 20. It is a tinyint, so a template can store at most 255
                            ' here.
                            RigheElemento = .GetByte(Counter)
                            Counter = Counter + 1
                            ' Border is the last column. After this read Counter stands at 21 on
                            ' every row.
                            Border = .GetBoolean(Counter)

                            ' ErroreRiga marks only this row; Errore stays set once any row fails,
                            ' so the function then returns False.
                            If ErroreRiga = False Then

                                ' CreaElementoStampa chooses the object for CodiceElemento.
                                ' InizializzaOggetto gives it TipoModulo and FontFormatString
                                ' before anything else is read from it, including the
                                ' compatibility check below.
                                OggettoGrafico = FunzioniDiStampa.CreaElementoStampa(VersioneDatabase_internal, CodiceElemento)
                                OggettoGrafico.InizializzaOggetto(VersioneDatabase_internal, TipoModulo_internal, FontFormatString)
                                ' Assigned once here. Objects that replace this one later in the
                                ' Select do not receive it.
                                OggettoGrafico.RigheElemento = RigheElemento

                                ' Incompatible elements are not filled with data. They still reach
                                ' the drawing Select after this If, carrying only what
                                ' InizializzaOggetto and RigheElemento gave them.
                                If OggettoGrafico.CompatibilitàConModulo <> TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE Then

                                    ' Only the flag and the list change here. Nothing in this
                                    ' branch touches Errore.
                                    SwElementiNonCompatibili = True
                                    Try
                                        ' SortedList.Add throws on a key that is already present.
                                        ' The empty Catch keeps the first description for each
                                        ' NomeElemento and drops the repeats, so a name appears
                                        ' once in the dialog however many rows carry it.
                                        ListaElementiNonCompatibili.Add(OggettoGrafico.NomeElemento, OggettoGrafico.DescrizioneCompatibilitàEstesa)
                                    Catch

                                    End Try

                                Else

                                    ' Cases 1 and 2 use literals, and those values must stay equal
                                    ' to IMMAGINE and TESTO in TipoElementoModuloStampa, as the
                                    ' trailing comments name them. Every other case uses the enum.
                                    ' Most data cases do nothing when SwStampaAnteprima is True,
                                    ' and the element is then drawn with only what
                                    ' InizializzaOggetto set.
                                    Select Case CodiceElemento

                                        ' Worked example with two image rows. On the first,
                                        ' Dispose on Nothing is swallowed and image A is loaded.
                                        ' On the second, A is disposed and image B is loaded. B is
                                        ' still held in Immagine when the function returns.
                                        Case 1 'TipoElementoModuloStampa.IMMAGINE
                                            Try
                                                ' Immagine starts as Nothing, so on the first image
                                                ' row Dispose throws and the empty Catch swallows
                                                ' it. On later rows this disposes the image left by
                                                ' the previous IMMAGINE row before the new one is
                                                ' loaded.
                                                Immagine.Dispose()
                                            Catch ex As Exception

                                            End Try
                                            Try
                                                ' A stream that does not hold a valid image makes
                                                ' FromStream throw. The exception is swallowed, and
                                                ' the element goes on to ImpostaImmagineManuale and
                                                ' the drawing step. Write left Position at the
                                                ' end of the data, so the stream is rewound first.
                                                MemoryStream.Position = 0
                                                Immagine = Image.FromStream(MemoryStream)
                                            Catch ex As Exception

                                            End Try
                                            ' ImpostaImmagineManuale receives whatever Immagine
                                            ' holds at this point. On a first image row whose
                                            ' bytes do not form an image, that is Nothing.
                                            OggettoGrafico.ImpostaImmagineManuale(Immagine)

                                        Case 2 ' TipoElementoModuloStampa.TESTO
                                            ' Cleared first because the same variable served the
                                            ' previous decoding case, and the concatenation below
                                            ' would otherwise start from that text.
                                            TestoElemento = ""
                                            ' Write left Position at the end of the data. Without
                                            ' this rewind the first ReadByte would return -1, and
                                            ' storing it in a Byte would fail.
                                            MemoryStream.Position = 0
                                            ' Decodes the stored bytes as UTF-16 text, high byte
                                            ' first. From a value of L bytes the loop takes Int((L
                                            ' - 1) / 2) characters. For example, 7 bytes give 3
                                            ' characters and 6 bytes give 2. So an even-length
                                            ' value does not have its final pair read, and an odd
                                            ' trailing byte is ignored. With 0 bytes xCount is -2
                                            ' and the For does not run; with 1 byte xCount is 0
                                            ' and the test below skips the only pass. Either way
                                            ' the text stays empty.
                                            Dim xCount As Integer = Int((MemoryStream.Length - 1) / 2) * 2
                                            For x = 0 To xCount Step 2
                                                ' The For always makes one pass with x = xCount, and
                                                ' this test skips it. For an odd length that pass
                                                ' would read past the last byte, where ReadByte
                                                ' returns -1, and assigning -1 to a Byte raises an
                                                ' overflow.
                                                If x < Int(((MemoryStream.Length) - 1) / 2) * 2 Then
                                                    ' Worked example: the 7 stored bytes 00 48 00 69 00
                                                    ' 21 00 give an xCount of 6. The passes at 0, 2 and
                                                    ' 4 read the pairs 0048, 0069 and 0021, the pass at
                                                    ' 6 is skipped, and the text is "Hi!".
                                                    ByteAlto = MemoryStream.ReadByte
                                                    ByteBasso = MemoryStream.ReadByte
                                                    ' ByteAlto * 256 is computed as Integer because 256
                                                    ' is an Integer literal, so the Byte does not
                                                    ' overflow; * binds tighter than Or. Examples: bytes
                                                    ' &H00 &H41 give 65, bytes &H01 &H00 give 256, and
                                                    ' the largest pair &HFF &HFF gives 65535, still
                                                    ' inside the range ChrW accepts.
                                                    TestoElemento = TestoElemento + ChrW(ByteAlto * 256 Or ByteBasso)
                                                End If
                                            Next
                                            ' The decoded text is passed as it is. No trimming is
                                            ' done and no format string is applied here.
                                            OggettoGrafico.ImpostaTestoManuale(TestoElemento)

                                        ' Filled in preview too, as are the static text, image and
                                        ' QR code cases.
                                        Case TipoElementoModuloStampa.NUMERO_DI_PAGINA
                                            ' The caller's counter object itself is passed, so the
                                            ' element reads the page numbers as the caller has set
                                            ' them for this page.
                                            OggettoGrafico.GeneraValoreAutomatico(OggettoNumeroPagina)

                                        Case TipoElementoModuloStampa.NOME_CONTATTO_ALTERNATIVO
                                            ' The data cases follow a common pattern, and only
                                            ' outside preview. First the load for the record the
                                            ' element belongs to, then any lookup that resolves
                                            ' one of its keys, then one form field passed to
                                            ' GeneraValoreAutomatico. The loads take no arguments
                                            ' and work on form fields. They are called again for
                                            ' every element that needs them, in the order written.
                                            If SwStampaAnteprima_internal = False Then
                                                ' The ticket whose alternative contact is printed is
                                                ' the one the form fields point at when this row is
                                                ' reached.
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_NomeContattoAlternativo_internal)
                                            End If

                                        ' Phone of the alternative contact, taken from the ticket
                                        ' load with no lookup, like the name above.
                                        Case TipoElementoModuloStampa.TELEFONO_CONTATTO_ALTERNATIVO
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_TelefonoContattoAlternativo_internal)
                                            End If

                                        ' E-mail of the alternative contact. The value goes to the
                                        ' object as the ticket load left it.
                                        Case TipoElementoModuloStampa.EMAIL_CONTATTO_ALTERNATIVO
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_eMailContattoAlternativo_internal)
                                            End If

                                        ' Uses only RecuperaDatiIniziali_GB_Organizzazioni; no
                                        ' ticket, workstation, hardware or service load runs
                                        ' first.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_ORGANIZZAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiIniziali_GB_Organizzazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(GB_DescrizioneOrganizzazione_internal)
                                            End If

                                        ' Workstation location cases call
                                        ' RecuperaDatiInizialiModuloDiTipoPostazione first, then
                                        ' the lookup for their own level.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_AREA_POSTAZIONE
                                            ' The area lookup runs after the workstation load, so
                                            ' it resolves the area key that this load has just
                                            ' refreshed. Swapping the two calls would resolve the
                                            ' key left by an earlier element.
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WS_Aree()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_DescrizioneArea_internal)
                                            End If

                                        ' Site lookup, following the same order rule as the area
                                        ' case: first the workstation load, then the lookup.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_SITO_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WS_Siti()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_DescrizioneSito_internal)
                                            End If

                                        ' Building lookup, again placed after the workstation load
                                        ' whose key it resolves.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_BUILDING_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WS_Building()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_DescrizioneBuilding_internal)
                                            End If

                                        ' Floor lookup, placed after the workstation load in the
                                        ' same way.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_PIANO_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WS_Piani()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_DescrizionePiano_internal)
                                            End If

                                        ' Room lookup, the last location level, in the same order.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_ROOM_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WS_Rooms()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_DescrizioneRoom_internal)
                                            End If

                                        ' The workstation description needs no lookup. It comes
                                        ' straight from
                                        ' RecuperaDatiInizialiModuloDiTipoPostazione.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_DescrizionePostazione_internal)
                                            End If

                                        ' Flag description cases add the lookup for the flag type
                                        ' after the ticket load. The matching NOTE cases read the
                                        ' note directly after the ticket load.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG1_CHIAMATA
                                            ' The flag type lookup must follow the ticket load,
                                            ' which refreshes the flag type key that the lookup
                                            ' resolves.
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_TipiFlag1()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DescrizioneFlag1_internal)
                                            End If

                                        ' The flag 1 note needs no lookup, so only the ticket load
                                        ' runs.
                                        Case TipoElementoModuloStampa.NOTE_FLAG1_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_NoteFlag1_internal)
                                            End If

                                        ' Flag 2 description, with its own type lookup after the
                                        ' ticket load.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG2_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_TipiFlag2()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DescrizioneFlag2_internal)
                                            End If

                                        ' The flag 2 note comes from the ticket load alone.
                                        Case TipoElementoModuloStampa.NOTE_FLAG2_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_NoteFlag2_internal)
                                            End If

                                        ' Flag 3 description, with its own type lookup after the
                                        ' ticket load.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG3_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_TipiFlag3()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DescrizioneFlag3_internal)
                                            End If

                                        ' The flag 3 note comes from the ticket load alone.
                                        Case TipoElementoModuloStampa.NOTE_FLAG3_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_NoteFlag3_internal)
                                            End If

                                        ' Problem type 1 follows the same two-step order: the
                                        ' ticket load, then the type lookup. Types 2 and 3 have
                                        ' their own cases further down.
                                        Case TipoElementoModuloStampa.TIPO_PROBLEMA1_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_TipiProblema1()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DescrizioneTipoProblema1_internal)
                                            End If

                                        ' The problem notes come from the ticket load alone.
                                        Case TipoElementoModuloStampa.NOTE_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_NoteProblema_internal)
                                            End If

                                        ' The suspension description needs
                                        ' RecuperaDatiIniziali_ST_TipiSospensione, while the
                                        ' suspension notes come from the ticket load alone.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_SOSPENSIONE_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_TipiSospensione()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DescrizioneSospensione_internal)
                                            End If

                                        Case TipoElementoModuloStampa.NOTE_SOSPENSIONE_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_NoteSospensione_internal)
                                            End If


                                        ' Solution type 1 resolves its description with
                                        ' RecuperaDatiIniziali_ST_TipiSoluzione1 after the ticket
                                        ' load. Types 2 and 3 appear further down.
                                        Case TipoElementoModuloStampa.TIPO_SOLUZIONE1_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_TipiSoluzione1()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DescrizioneTipoSoluzione1_internal)
                                            End If

                                        ' The solution notes come from the ticket load alone.
                                        Case TipoElementoModuloStampa.NOTE_SOLUZIONE_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_NoteSoluzione_internal)
                                            End If

                                        ' Login of the operator who opened the ticket, read from
                                        ' the ticket load. The assignment and assigned-operator
                                        ' login cases that follow work the same way.
                                        Case TipoElementoModuloStampa.LOGIN_OPERATORE_APERTURA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_LoginOperatoreApertura_internal)
                                            End If

                                        ' Login of the operator who made the assignment, from the
                                        ' ticket load.
                                        Case TipoElementoModuloStampa.LOGIN_OPERATORE_ASSEGNAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_LoginOperatoreAssegnazione_internal)
                                            End If

                                        ' Login of the assigned operator, from the ticket load.
                                        ' Its description needs the separate lookup in the next
                                        ' case.
                                        Case TipoElementoModuloStampa.LOGIN_OPERATORE_ASSEGNATO
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_LoginOperatoreAssegnato_internal)
                                            End If

                                        ' The assigned operator's description has its own lookup
                                        ' after the ticket load. The login cases around it read
                                        ' from the ticket load only.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_OPERATORE_ASSEGNATO
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_DescrizioneOperatoreAssegnato()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DescrizioneOperatoreAssegnato_internal)
                                            End If

                                        Case TipoElementoModuloStampa.LOGIN_OPERATORE_SOSPENSIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_DescrizioneOperatoreAssegnato()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_LoginOperatoreSospensione_internal)
                                            End If

                                        ' Login of the closing operator, from the ticket load
                                        ' alone.
                                        Case TipoElementoModuloStampa.LOGIN_OPERATORE_CHIUSURA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_LoginOperatoreChiusura_internal)
                                            End If

                                        ' The support group description needs
                                        ' RecuperaDatiIniziali_ST_GruppiSupporto after the ticket
                                        ' load.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_GRUPPO_SUPPORTO
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_GruppiSupporto()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DescrizioneGruppoSupporto_internal)
                                            End If

                                        ' The ticket dates from here down to
                                        ' DATA_CHIUSURA_CHIAMATA come from the ticket load with no
                                        ' lookup. Each value is handed over as the field holds it,
                                        ' and any date formatting is left to the object.
                                        Case TipoElementoModuloStampa.DATA_APERTURA_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DataApertura_internal)
                                            End If

                                        ' Date of the first assignment, from the ticket load.
                                        Case TipoElementoModuloStampa.DATA_PRIMA_ASSEGNAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DataPrimaAssegnazione_internal)
                                            End If

                                        ' Suspension date, from the ticket load.
                                        Case TipoElementoModuloStampa.DATA_SOSPENSIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DataSospensione_internal)
                                            End If

                                        ' Closing date, from the ticket load.
                                        Case TipoElementoModuloStampa.DATA_CHIUSURA_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DataChiusura_internal)
                                            End If

                                        ' The maximum response date and its state share
                                        ' RecuperaDatiIniziali_ST_DataMaxResponse, and each case
                                        ' calls it.
                                        Case TipoElementoModuloStampa.DATA_MAX_RESPONSE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_DataMaxResponse()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DataMaxResponse_internal)
                                            End If

                                        Case TipoElementoModuloStampa.DATA_MAX_RESPONSE_STATO
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_DataMaxResponse()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DataMaxResponseStato_internal)
                                            End If

                                        ' Same arrangement for the fix deadline: both cases call
                                        ' RecuperaDatiIniziali_ST_DataMaxFix.
                                        Case TipoElementoModuloStampa.DATA_MAX_FIX
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_DataMaxFix()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DataMaxFix_internal)
                                            End If

                                        Case TipoElementoModuloStampa.DATA_MAX_FIX_STATO
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_DataMaxFix()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DataMaxFixStato_internal)
                                            End If

                                        ' Contract fields call RecuperaDatiIniziali_ST_Contratti
                                        ' after the ticket load; the later contract cases do the
                                        ' same.
                                        Case TipoElementoModuloStampa.DATA_SCADENZA_CONTRATTO
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_Contratti()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DataScadenzaContratto_internal)
                                            End If

                                        ' Builds a list object rather than a single value. It
                                        ' receives the connection settings, the ticket key
                                        ' (SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) and
                                        ' the current repeated-page number from
                                        ' OggettoNumeroPagina.
                                        Case TipoElementoModuloStampa.ELENCO_SERVIZI_ACCESSORI_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                Dim OggettoLocale As New OggettoElencoServiziAccessori
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                ' NumeroPaginaRipetutaCorrente is read at the moment
                                                ' this element is built. A caller that advances it
                                                ' between calls for the same page gives each
                                                ' repetition its own value.
                                                OggettoLocale.NumeroPagina = OggettoNumeroPagina.NumeroPaginaRipetutaCorrente
                                                OggettoLocale.NomeServer = NomeServer_internal
                                                OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                OggettoLocale.SIDTipoChiamata = ST_SIDTipoChiamata_internal
                                                OggettoLocale.AnnoRiferimento = ST_AnnoRiferimento_internal
                                                OggettoLocale.NumeroChiamata = ST_NumeroChiamata_internal
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        ' The ticket number, and the year in the next case, are
                                        ' the same fields that the list and QR code objects use as
                                        ' part of the ticket key.
                                        Case TipoElementoModuloStampa.NUMERO_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_NumeroChiamata_internal)
                                            End If

                                        ' Reference year of the ticket, from the ticket load.
                                        Case TipoElementoModuloStampa.ANNO_RIFERIMENTO_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_AnnoRiferimento_internal)
                                            End If

                                        ' Ticket state, from the ticket load, with no lookup.
                                        Case TipoElementoModuloStampa.STATO_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_StatoChiamata_internal)
                                            End If

                                        ' The contract description shares
                                        ' RecuperaDatiIniziali_ST_Contratti with the contract
                                        ' expiry date above.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_CONTRATTO
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_Contratti()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DescrizioneContratto_internal)
                                            End If

                                        ' The priority description and the priority minute values
                                        ' share RecuperaDatiIniziali_ST_ContrattiTipiPriorità.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_PRIORITA_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_ContrattiTipiPriorità()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DescrizionePriorità_internal)
                                            End If

                                        ' The coverage description uses its own lookup,
                                        ' RecuperaDatiIniziali_ST_ContrattiTipiCopertura, rather
                                        ' than the contract lookup.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_COPERTURA_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_ContrattiTipiCopertura()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DescrizioneCopertura_internal)
                                            End If

                                        ' The contract type description also comes from
                                        ' RecuperaDatiIniziali_ST_Contratti.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_TIPO_CONTRATTO
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_Contratti()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_ContrattoDescrizioneTipo_internal)
                                            End If

                                        ' The remaining tickets of the contract come from the same
                                        ' contract lookup, and the number is passed as the field
                                        ' holds it.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_TICKET_RESIDUI_CONTRATTO
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_Contratti()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_ContrattoTicketResidui_internal)
                                            End If

                                        ' Response minutes of the priority share
                                        ' RecuperaDatiIniziali_ST_ContrattiTipiPriorità with the
                                        ' priority description.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_PRIORITA_MIN_RESPONSE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_ContrattiTipiPriorità()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_PrioritàMinutiResponse_internal)
                                            End If

                                        ' Fix minutes of the priority, from the same priority
                                        ' lookup.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_PRIORITA_MIN_FIX
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_ContrattiTipiPriorità()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_PrioritàMinutiFix_internal)
                                            End If

                                        ' The only load here is the hardware one. WS_SIDPostazione
                                        ' is passed as it stands after that call.
                                        Case TipoElementoModuloStampa.HARDWARE_POSTAZIONE_ESTESO
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                Dim OggettoLocale As New OggettoHardware
                                                OggettoLocale.NomeServer = NomeServer_internal
                                                OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                OggettoLocale.SIDPostazione = WS_SIDPostazione_internal
                                                OggettoLocale.SIDHardware = HO_SIDHardware_internal
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        ' Same object setup as HARDWARE_POSTAZIONE_ESTESO; the two
                                        ' codes differ only in the object CreaElementoStampa
                                        ' built.
                                        Case TipoElementoModuloStampa.HARDWARE_OGGETTO_ESTESO
                                            If SwStampaAnteprima_internal = False Then
                                                Dim OggettoLocale As New OggettoHardware
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoLocale.NomeServer = NomeServer_internal
                                                OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                OggettoLocale.SIDPostazione = WS_SIDPostazione_internal
                                                OggettoLocale.SIDHardware = HO_SIDHardware_internal
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        ' Passes three keys taken from the ticket load:
                                        ' ST_SIDFornitoreSupporto, ST_SIDContratto and
                                        ' ST_SIDCopertura.
                                        Case TipoElementoModuloStampa.COPERTURA
                                            If SwStampaAnteprima_internal = False Then
                                                Dim OggettoLocale As New OggettoCopertura
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoLocale.NomeServer = NomeServer_internal
                                                OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                OggettoLocale.SIDFornitoreSupporto = ST_SIDFornitoreSupporto_internal
                                                OggettoLocale.SIDContratto = ST_SIDContratto_internal
                                                OggettoLocale.SIDCopertura = ST_SIDCopertura_internal
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        Case TipoElementoModuloStampa.ELENCO_COMPONENTI_SOFTWARE_HARDWARE_POSTAZIONE
                                            ' Created before the preview test, so in preview it is
                                            ' built and left unused.
                                            Dim OggettoLocale As New OggettoElencoComponentiSoftware
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoLocale.NumeroPagina = OggettoNumeroPagina.NumeroPaginaRipetutaCorrente
                                                OggettoLocale.NomeServer = NomeServer_internal
                                                OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                OggettoLocale.SIDHardware = HO_SIDHardware_internal
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        Case TipoElementoModuloStampa.ELENCO_COMPONENTI_HARDWARE_POSTAZIONE
                                            ' Created before the preview test, as in the software
                                            ' list case.
                                            Dim OggettoLocale As New OggettoElencoComponentiHardware
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoLocale.NumeroPagina = OggettoNumeroPagina.NumeroPaginaRipetutaCorrente
                                                OggettoLocale.NomeServer = NomeServer_internal
                                                OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                OggettoLocale.SIDHardware = HO_SIDHardware_internal
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        ' Plain hardware fields come straight from
                                        ' RecuperaDatiInizialiModuloDiTipoOggettoHardware, with no
                                        ' lookup.
                                        Case TipoElementoModuloStampa.NOME_NETBIOS_OGGETTO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_NomeNetBIOS_internal)
                                            End If

                                        ' Serial number, from the hardware load alone. The second
                                        ' serial number has its own case further down.
                                        Case TipoElementoModuloStampa.SERIAL_NUMBER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_SerialNumber_internal)
                                            End If

                                        ' Matricola, from the hardware load alone.
                                        Case TipoElementoModuloStampa.MATRICOLA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_Matricola_internal)
                                            End If

                                        ' Type, producer and model each need their own lookup
                                        ' after the hardware load.
                                        Case TipoElementoModuloStampa.TIPO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HO_TipiHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_DescrizioneTipoHardware_internal)
                                            End If

                                        ' The producer lookup runs after the hardware load, whose
                                        ' producer key it resolves.
                                        Case TipoElementoModuloStampa.PRODUTTORE_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HO_ProduttoriHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_DescrizioneProduttoreHardware_internal)
                                            End If

                                        ' The model lookup runs after the hardware load. The part
                                        ' number and model notes cases reuse it.
                                        Case TipoElementoModuloStampa.MODELLO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HO_ModelliHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_DescrizioneModelloHardware_internal)
                                            End If

                                        ' The three hardware cost-centre cases can change form
                                        ' fields before their lookup, unlike the plain field cases
                                        ' around them.
                                        Case TipoElementoModuloStampa.CENTRO_COSTO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                ' When HO_EreditaCentriCostoDaProprietario is True,
                                                ' the cost centre key is taken from the owner
                                                ' workstation. If the owner is itself inherited,
                                                ' HOO_SIDPostazioneProprietario is first pointed at
                                                ' WS_SIDPostazione. Then the owner is loaded and its
                                                ' key is copied into HO_SIDCentroCosto, and each
                                                ' assignment comes before the load that follows it.
                                                ' These are form fields, so the copied keys remain
                                                ' in place for every later element on the page that
                                                ' reads them.
                                                If HO_EreditaCentriCostoDaProprietario_internal = True Then
                                                    ' Worked example: with both inherit flags True,
                                                    ' HOO_SIDPostazioneProprietario becomes
                                                    ' WS_SIDPostazione, that workstation is loaded, and
                                                    ' its HOO_SIDCentroCosto replaces HO_SIDCentroCosto
                                                    ' before the lookup. With only the first flag True,
                                                    ' the owner key already held in
                                                    ' HOO_SIDPostazioneProprietario is loaded instead.
                                                    If HO_EreditaProprietarioDaPostazione_internal = True Then
                                                        HOO_SIDPostazioneProprietario_internal = WS_SIDPostazione_internal
                                                    End If
                                                    RecuperaDatiIniziali_HOO_Postazioni()
                                                    HO_SIDCentroCosto_internal = HOO_SIDCentroCosto_internal
                                                End If
                                                ' With HO_EreditaCentriCostoDaProprietario False,
                                                ' the block above is skipped and the lookup uses
                                                ' HO_SIDCentroCosto as the hardware load left it.
                                                RecuperaDatiIniziali_HO_CentriCosto()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_DescrizioneCentroCosto_internal)
                                            End If

                                        ' Sub cost centre of the hardware, with the same optional
                                        ' inheritance step before its lookup.
                                        Case TipoElementoModuloStampa.SOTTO_CENTRO_COSTO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                ' Same inheritance rule as the cost centre above,
                                                ' but this copies only the sub-level key,
                                                ' HOO_SIDCentroSubCosto, into HO_SIDCentroSubCosto.
                                                If HO_EreditaCentriCostoDaProprietario_internal = True Then
                                                    If HO_EreditaProprietarioDaPostazione_internal = True Then
                                                        HOO_SIDPostazioneProprietario_internal = WS_SIDPostazione_internal
                                                    End If
                                                    RecuperaDatiIniziali_HOO_Postazioni()
                                                    HO_SIDCentroSubCosto_internal = HOO_SIDCentroSubCosto_internal
                                                End If
                                                ' Without inheritance, HO_SIDCentroSubCosto keeps
                                                ' its value from the hardware load and is resolved
                                                ' here.
                                                RecuperaDatiIniziali_HO_CentriSubCosto()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_DescrizioneCentroSubCosto_internal)
                                            End If

                                        ' Sub-sub cost centre of the hardware, third level of the
                                        ' same rule.
                                        Case TipoElementoModuloStampa.SOTTO_SOTTO_CENTRO_COSTO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                ' Same inheritance rule again, copying only the
                                                ' sub-sub-level key.
                                                If HO_EreditaCentriCostoDaProprietario_internal = True Then
                                                    If HO_EreditaProprietarioDaPostazione_internal = True Then
                                                        HOO_SIDPostazioneProprietario_internal = WS_SIDPostazione_internal
                                                    End If
                                                    RecuperaDatiIniziali_HOO_Postazioni()
                                                    HO_SIDCentroSubSubCosto_internal = HOO_SIDCentroSubSubCosto_internal
                                                End If
                                                ' Without inheritance, HO_SIDCentroSubSubCosto is
                                                ' resolved as the hardware load left it.
                                                RecuperaDatiIniziali_HO_CentriSubSubCosto()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_DescrizioneCentroSubSubCosto_internal)
                                            End If

                                        ' Purchase supplier description: the hardware load, then
                                        ' the supplier lookup.
                                        Case TipoElementoModuloStampa.FORNITORE_ACQUISTO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HO_Fornitori_Acquisto()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_DescrizioneFornitoreAcquisto_internal)
                                            End If

                                        ' Warranty start date, from the hardware load alone. The
                                        ' expiry date has its own case, with its own lookup,
                                        ' further down.
                                        Case TipoElementoModuloStampa.DATA_DECORRENZA_GARANZIA_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_DataDecorrenzaGaranzia_internal)
                                            End If

                                        ' Warranty length in months, passed as the number the
                                        ' hardware load left.
                                        Case TipoElementoModuloStampa.DURATA_GARANZIA_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_DurataGaranziaMesi_internal)
                                            End If

                                        ' Date of the delivery note, from the hardware load.
                                        Case TipoElementoModuloStampa.DATA_BOLLA_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_DataBolla_internal)
                                            End If

                                        ' Number of the delivery note, from the hardware load.
                                        Case TipoElementoModuloStampa.NUMERO_BOLLA_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_NumeroBolla_internal)
                                            End If


                                        ' Free notes of the hardware item, from the hardware load.
                                        Case TipoElementoModuloStampa.NOTE_OGGETTO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_Note_internal)
                                            End If

                                        ' The operating system fields from here to the language
                                        ' case each come straight from the hardware load.
                                        Case TipoElementoModuloStampa.SISTEMA_OPERATIVO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_NomeSistemaOperativo_internal)
                                            End If

                                        ' Operating system version, from the hardware load.
                                        Case TipoElementoModuloStampa.VERSIONE_SISTEMA_OPERATIVO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_VersioneSistemaOperativo_internal)
                                            End If

                                        ' Service pack of the operating system, from the hardware
                                        ' load.
                                        Case TipoElementoModuloStampa.SERVICE_PACK_SISTEMA_OPERATIVO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_ServicePackSistemaOperativo_internal)
                                            End If

                                        ' Operating system language, from the hardware load.
                                        Case TipoElementoModuloStampa.LINGUA_SISTEMA_OPERATIVO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_LinguaSistemaOperativo_internal)
                                            End If

                                        ' BIOS version and, in the next case, BIOS date come from
                                        ' the hardware load with no lookup.
                                        Case TipoElementoModuloStampa.VERSIONE_BIOS_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_VersioneBIOS_internal)
                                            End If

                                        ' BIOS date, handed over as the field holds it.
                                        Case TipoElementoModuloStampa.DATA_BIOS_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_DataBIOS_internal)
                                            End If

                                        ' RAM value, passed as the number the hardware load left.
                                        ' Any unit or formatting is left to the object.
                                        Case TipoElementoModuloStampa.RAM_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_RAM_internal)
                                            End If

                                        ' CPU count, from the hardware load.
                                        Case TipoElementoModuloStampa.NUMERO_CPU_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_NumeroCPU_internal)
                                            End If

                                        ' CPU type, from the hardware load.
                                        Case TipoElementoModuloStampa.TIPO_CPU_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_TipoCPU_internal)
                                            End If

                                        ' CPU speed, from the hardware load.
                                        Case TipoElementoModuloStampa.VELOCITA_CPU_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_VelocitàCPU_internal)
                                            End If

                                        ' Domain or workgroup name, from the hardware load.
                                        Case TipoElementoModuloStampa.DOMINIO_WORKGROUP_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_DominioWorkgroup_internal)
                                            End If

                                        ' MAC address, from the hardware load.
                                        Case TipoElementoModuloStampa.INDIRIZZO_MAC_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_IndirizzoMAC_internal)
                                            End If

                                        ' IPv4 address. The IPv6 address has its own case further
                                        ' down.
                                        Case TipoElementoModuloStampa.INDIRIZZO_IP_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_IndirizzoIPv4_internal)
                                            End If

                                        Case TipoElementoModuloStampa.ELENCO_COMPONENTI_SOFTWARE_OGGETTO_HARDWARE
                                            ' Created before the preview test, so in preview it is
                                            ' built and left unused.
                                            Dim OggettoLocale As New OggettoElencoComponentiSoftware
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoLocale.NumeroPagina = OggettoNumeroPagina.NumeroPaginaRipetutaCorrente
                                                OggettoLocale.NomeServer = NomeServer_internal
                                                OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                OggettoLocale.SIDHardware = HO_SIDHardware_internal
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        ' As in the software list above, the object is created
                                        ' even in preview and left unused there.
                                        Case TipoElementoModuloStampa.ELENCO_COMPONENTI_HARDWARE_OGGETTO_HARDWARE
                                            Dim OggettoLocale As New OggettoElencoComponentiHardware
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoLocale.NumeroPagina = OggettoNumeroPagina.NumeroPaginaRipetutaCorrente
                                                OggettoLocale.NomeServer = NomeServer_internal
                                                OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                OggettoLocale.SIDHardware = HO_SIDHardware_internal
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        ' DateTime.Now is taken at the moment this element is
                                        ' built, in local time. Two such elements on one page can
                                        ' differ by the time spent on the elements drawn between
                                        ' them.
                                        Case TipoElementoModuloStampa.DATA_GENERAZIONE_MODULO
                                            If SwStampaAnteprima_internal = False Then
                                                OggettoGrafico.GeneraValoreAutomatico(DateTime.Now)
                                            End If

                                        ' Hardware UUID, from the hardware load alone.
                                        Case TipoElementoModuloStampa.UUID_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_UUID_internal)
                                            End If


                                        ' The part number and the model notes share
                                        ' RecuperaDatiIniziali_HO_ModelliHardware with
                                        ' MODELLO_HARDWARE.
                                        Case TipoElementoModuloStampa.PART_NUMBER_MODELLO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HO_ModelliHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_PartNumber_internal)

                                            End If

                                        ' Model notes, from the same model lookup as the part
                                        ' number.
                                        Case TipoElementoModuloStampa.NOTE_MODELLO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HO_ModelliHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_NoteModello_internal)
                                            End If

                                        ' IPv6 address, from the hardware load alone.
                                        Case TipoElementoModuloStampa.INDIRIZZO_IPV6_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_IndirizzoIPv6_internal)
                                            End If

                                        ' Description of the hardware item, from the hardware load
                                        ' with no lookup.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_OGGETTO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_DescrizioneHardware_internal)
                                            End If

                                        ' No load call here. WS_SIDPostazione must already hold
                                        ' the workstation key when this element is reached.
                                        Case TipoElementoModuloStampa.POSTAZIONE_ESTESO
                                            If SwStampaAnteprima_internal = False Then
                                                Dim OggettoLocale As New OggettoPostazione
                                                OggettoLocale.NomeServer = NomeServer_internal
                                                OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                OggettoLocale.SIDPostazione = WS_SIDPostazione_internal
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        ' PROFILO_POSTAZIONE prints WS_UtenteDominioAssociato. The
                                        ' manager, owner and contact profile cases print the
                                        ' matching field of their own workstation.
                                        Case TipoElementoModuloStampa.PROFILO_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_UtenteDominioAssociato_internal)
                                            End If

                                        ' The workstation phone numbers, e-mail and notes below
                                        ' each call the workstation load and pass one field with
                                        ' no lookup.
                                        Case TipoElementoModuloStampa.TELEFONO_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_Telefono_internal)
                                            End If

                                        ' Second phone of the workstation.
                                        Case TipoElementoModuloStampa.TELEFONO2_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_Telefono2_internal)
                                            End If

                                        ' Mobile phone of the workstation.
                                        Case TipoElementoModuloStampa.TELEFONO_MOBILE_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_TelefonoMobile_internal)
                                            End If

                                        ' Fax number of the workstation.
                                        Case TipoElementoModuloStampa.TELEFONO_FAX_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_TelefonoFax_internal)
                                            End If

                                        ' Home phone of the workstation.
                                        Case TipoElementoModuloStampa.TELEFONO_ABITAZIONE_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_TelefonoAbitazione_internal)
                                            End If

                                        ' Second home phone of the workstation.
                                        Case TipoElementoModuloStampa.TELEFONO_ABITAZIONE2_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_TelefonoAbitazione2_internal)
                                            End If

                                        ' E-mail of the workstation.
                                        Case TipoElementoModuloStampa.EMAIL_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_eMail_internal)
                                            End If

                                        ' Workstation notes, from the workstation load.
                                        Case TipoElementoModuloStampa.NOTE_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_NotePostazione_internal)
                                            End If

                                        ' IMEI, PUK and MSISDN come from the hardware load with no
                                        ' lookup.
                                        Case TipoElementoModuloStampa.IMEI_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_IMEI_internal)
                                            End If

                                        ' PUK, from the hardware load.
                                        Case TipoElementoModuloStampa.PUK_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_PUK_internal)
                                            End If

                                        ' MSISDN, from the hardware load.
                                        Case TipoElementoModuloStampa.MSISDN_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_MSISDN_internal)
                                            End If

                                        ' The hardware flag 1 description needs its type lookup.
                                        ' The note case that follows does not.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG1_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HO_TipiFlag1Hardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_DescrizioneFlag1Hardware_internal)
                                            End If

                                        ' Flag 1 note of the hardware, from the hardware load
                                        ' alone.
                                        Case TipoElementoModuloStampa.NOTE_FLAG1_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_NoteFlag1Hardware_internal)
                                            End If

                                        ' Hardware flag 2 description, with its type lookup after
                                        ' the hardware load.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG2_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HO_TipiFlag2Hardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_DescrizioneFlag2Hardware_internal)
                                            End If

                                        ' Flag 2 note of the hardware, with no lookup.
                                        Case TipoElementoModuloStampa.NOTE_FLAG2_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_NoteFlag2Hardware_internal)
                                            End If

                                        ' Hardware flag 3 description, with its type lookup after
                                        ' the hardware load.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG3_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HO_TipiFlag3Hardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_DescrizioneFlag3Hardware_internal)
                                            End If

                                        ' Flag 3 note of the hardware, with no lookup.
                                        Case TipoElementoModuloStampa.NOTE_FLAG3_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_NoteFlag3Hardware_internal)
                                            End If

                                        ' The workstation flags follow the same split:
                                        ' descriptions add a type lookup, and notes do not.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG1_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WS_TipiFlag1Postazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_DescrizioneFlag1_internal)
                                            End If

                                        ' Flag 1 note of the workstation, from the workstation
                                        ' load.
                                        Case TipoElementoModuloStampa.NOTE_FLAG1_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_NoteFlag1Postazione_internal)
                                            End If

                                        ' Workstation flag 2 description, with its own type
                                        ' lookup.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG2_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WS_TipiFlag2Postazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_DescrizioneFlag2_internal)
                                            End If

                                        ' Flag 2 note of the workstation.
                                        Case TipoElementoModuloStampa.NOTE_FLAG2_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_NoteFlag2Postazione_internal)
                                            End If

                                        ' Workstation flag 3 description, with its own type
                                        ' lookup.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG3_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WS_TipiFlag3Postazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_DescrizioneFlag3_internal)
                                            End If

                                        ' Flag 3 note of the workstation.
                                        Case TipoElementoModuloStampa.NOTE_FLAG3_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_NoteFlag3Postazione_internal)
                                            End If

                                        ' The workstation cost centres use a lookup with no
                                        ' inheritance step, unlike the hardware cost-centre cases.
                                        Case TipoElementoModuloStampa.CENTRO_COSTO_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WS_CentriCosto()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_DescrizioneCentroCosto_internal)
                                            End If

                                        ' Workstation sub cost centre, resolved after the
                                        ' workstation load.
                                        Case TipoElementoModuloStampa.SOTTO_CENTRO_COSTO_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WS_CentriSubCosto()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_DescrizioneCentroSubCosto_internal)
                                            End If

                                        ' Workstation sub-sub cost centre, resolved after the
                                        ' workstation load.
                                        Case TipoElementoModuloStampa.SOTTO_SOTTO_CENTRO_COSTO_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WS_CentriSubSubCosto()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_DescrizioneCentroSubSubCosto_internal)
                                            End If

                                        ' Core count, from the hardware load.
                                        Case TipoElementoModuloStampa.NUMERO_CORE_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_NumeroCore_internal)
                                            End If

                                        ' Virtual CPU count, from the hardware load.
                                        Case TipoElementoModuloStampa.NUMERO_VCPU_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_NumeroVCPU_internal)
                                            End If

                                        ' For the hardware owner's workstation, the hardware load
                                        ' runs first, then RecuperaDatiIniziali_HOO_Postazioni,
                                        ' then any lookup for the field.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_DescrizionePostazione_internal)
                                            End If

                                        ' Only the hardware load runs.
                                        ' HOO_SIDPostazioneProprietario is passed as it stands
                                        ' after it. The owner's picture takes the same workstation.
                                        Case TipoElementoModuloStampa.POSTAZIONE_PROPRIETARIO_HARDWARE_ESTESO,
                                             TipoElementoModuloStampa.Oggetto_Hardware_Proprietario_Immagine_utente
                                            If SwStampaAnteprima_internal = False Then
                                                Dim OggettoLocale As New OggettoPostazione
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoLocale.NomeServer = NomeServer_internal
                                                OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                OggettoLocale.SIDPostazione = HOO_SIDPostazioneProprietario_internal
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        ' Owner workstation profile: the hardware load, then the
                                        ' owner workstation load, then HOO_UtenteDominioAssociato.
                                        Case TipoElementoModuloStampa.PROFILO_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_UtenteDominioAssociato_internal)
                                            End If

                                        ' The owner workstation's phones, e-mail and notes below
                                        ' follow the same two loads with no further lookup.
                                        Case TipoElementoModuloStampa.TELEFONO_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_Telefono_internal)
                                            End If

                                        ' Second phone of the owner workstation.
                                        Case TipoElementoModuloStampa.TELEFONO2_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_Telefono2_internal)
                                            End If

                                        ' Mobile phone of the owner workstation.
                                        Case TipoElementoModuloStampa.TELEFONO_MOBILE_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_TelefonoMobile_internal)
                                            End If

                                        ' Fax number of the owner workstation.
                                        Case TipoElementoModuloStampa.TELEFONO_FAX_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_TelefonoFax_internal)
                                            End If

                                        ' Home phone of the owner workstation.
                                        Case TipoElementoModuloStampa.TELEFONO_ABITAZIONE_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_TelefonoAbitazione_internal)
                                            End If


                                        ' Second home phone of the owner workstation.
                                        Case TipoElementoModuloStampa.TELEFONO_ABITAZIONE2_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_TelefonoAbitazione2_internal)
                                            End If

                                        ' E-mail of the owner workstation.
                                        Case TipoElementoModuloStampa.EMAIL_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_eMail_internal)
                                            End If

                                        ' Notes of the owner workstation.
                                        Case TipoElementoModuloStampa.NOTE_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_NotePostazione_internal)
                                            End If


                                        ' Owner flag descriptions add a third call, the owner flag
                                        ' type lookup, after the two loads.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG1_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                RecuperaDatiIniziali_HOO_TipiFlag1Postazione()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_DescrizioneFlag1_internal)
                                            End If

                                        ' Owner flag 1 note, after the two loads and with no type
                                        ' lookup.
                                        Case TipoElementoModuloStampa.NOTE_FLAG1_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_NoteFlag1Postazione_internal)
                                            End If


                                        ' Owner flag 2 description, with its type lookup as the
                                        ' third call.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG2_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                RecuperaDatiIniziali_HOO_TipiFlag2Postazione()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_DescrizioneFlag2_internal)
                                            End If

                                        ' Owner flag 2 note, with no type lookup.
                                        Case TipoElementoModuloStampa.NOTE_FLAG2_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_NoteFlag2Postazione_internal)
                                            End If


                                        ' Owner flag 3 description, with its type lookup as the
                                        ' third call.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG3_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                RecuperaDatiIniziali_HOO_TipiFlag3Postazione()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_DescrizioneFlag3_internal)
                                            End If

                                        ' Owner flag 3 note, with no type lookup.
                                        Case TipoElementoModuloStampa.NOTE_FLAG3_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_NoteFlag3Postazione_internal)
                                            End If

                                        ' The owner's cost centre levels and location levels each
                                        ' add their own lookup after the hardware load and the
                                        ' owner workstation load.
                                        Case TipoElementoModuloStampa.CENTRO_COSTO_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                RecuperaDatiIniziali_HOO_CentriCosto()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_DescrizioneCentroCosto_internal)
                                            End If


                                        ' Owner sub cost centre.
                                        Case TipoElementoModuloStampa.SOTTO_CENTRO_COSTO_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                RecuperaDatiIniziali_HOO_CentriSubCosto()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_DescrizioneCentroSubCosto_internal)
                                            End If

                                        ' Owner sub-sub cost centre.
                                        Case TipoElementoModuloStampa.SOTTO_SOTTO_CENTRO_COSTO_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                RecuperaDatiIniziali_HOO_CentriSubSubCosto()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_DescrizioneCentroSubSubCosto_internal)
                                            End If

                                        ' Area of the owner workstation.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_AREA_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                RecuperaDatiIniziali_HOO_Aree()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_DescrizioneArea_internal)
                                            End If

                                        ' Site of the owner workstation.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_SITO_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                RecuperaDatiIniziali_HOO_Siti()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_DescrizioneSito_internal)
                                            End If


                                        ' Building of the owner workstation.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_BUILDING_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                RecuperaDatiIniziali_HOO_Buildings()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_DescrizioneBuilding_internal)
                                            End If


                                        ' Floor of the owner workstation.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_PIANO_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                RecuperaDatiIniziali_HOO_Piani()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_DescrizionePiano_internal)
                                            End If

                                        ' Room of the owner workstation.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_ROOM_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                RecuperaDatiIniziali_HOO_Rooms()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_DescrizioneRoom_internal)
                                            End If


                                        ' Department of the workstation, from the workstation load
                                        ' with no lookup.
                                        Case TipoElementoModuloStampa.DIPARTIMENTO_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_Dipartimento_internal)
                                            End If

                                        Case TipoElementoModuloStampa.DIPARTIMENTO_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_Dipartimento_internal)
                                            End If

                                        ' For QR codes the stored bytes hold text. It is decoded
                                        ' exactly as in the TESTO case and passed as
                                        ' RadiceSitoWeb. Unlike the data cases, this object is
                                        ' built and filled in preview too.
                                        Case TipoElementoModuloStampa.QRCODE_OGGETTO_HARDWARE
                                            ' Cleared for the same reason as in the TESTO case,
                                            ' since the variable is shared between the decoding
                                            ' cases.
                                            TestoElemento = ""
                                            MemoryStream.Position = 0
                                            ' Worked example: the five characters of "https"
                                            ' stored high byte first take 10 bytes. The value 10
                                            ' gives an xCount of 8, and only the passes at 0, 2, 4
                                            ' and 6 run, so RadiceSitoWeb receives "http".
                                            Dim xCount As Integer = Int((MemoryStream.Length - 1) / 2) * 2
                                            For x = 0 To xCount Step 2
                                                If x < Int(((MemoryStream.Length) - 1) / 2) * 2 Then
                                                    ByteAlto = MemoryStream.ReadByte
                                                    ByteBasso = MemoryStream.ReadByte
                                                    TestoElemento = TestoElemento + ChrW(ByteAlto * 256 Or ByteBasso)
                                                End If
                                            Next
                                            Dim OggettoLocale As New OggettoQRCodeOggettoHardware
                                            ' These settings go to the OggettoHardware object
                                            ' exposed by OggettoQRCodeOggettoHardware, not to the
                                            ' QR object itself.
                                            OggettoLocale.OggettoHardware.NomeServer = NomeServer_internal
                                            OggettoLocale.OggettoHardware.NomeDataBase = NomeDatabase_internal
                                            OggettoLocale.OggettoHardware.ConnectionTimeOut = ConnectionTimeOut_internal
                                            OggettoLocale.OggettoHardware.SIDOrganizzazione = SIDOrganizzazione_internal
                                            ' In preview the key is FunzioniDiStampa.GUID_NULLO,
                                            ' so drawing the code does not rely on HO_SIDHardware
                                            ' having been loaded.
                                            If SwStampaAnteprima_internal = False Then
                                                OggettoLocale.OggettoHardware.SIDHardware = HO_SIDHardware_internal
                                            Else
                                                OggettoLocale.OggettoHardware.SIDHardware = FunzioniDiStampa.GUID_NULLO
                                            End If
                                            OggettoLocale.RadiceSitoWeb = TestoElemento
                                            ' Val reads the leading number of FontFormatString and
                                            ' gives 0 when there is none; CInt then rounds half to
                                            ' even. Examples: "150" gives 150, "12px" gives 12, ""
                                            ' gives 0 and "2.5" gives 2.
                                            OggettoLocale.Dimensioni = CInt(Val(FontFormatString))
                                            OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)

                                        Case TipoElementoModuloStampa.QRCODE_CHIAMATA
                                            ' Decoded like the hardware QR code. A value of 9
                                            ' bytes yields four characters, and the ninth byte is
                                            ' ignored.
                                            TestoElemento = ""
                                            MemoryStream.Position = 0
                                            Dim xCount As Integer = Int((MemoryStream.Length - 1) / 2) * 2
                                            For x = 0 To xCount Step 2
                                                If x < Int(((MemoryStream.Length) - 1) / 2) * 2 Then
                                                    ByteAlto = MemoryStream.ReadByte
                                                    ByteBasso = MemoryStream.ReadByte
                                                    TestoElemento = TestoElemento + ChrW(ByteAlto * 256 Or ByteBasso)
                                                End If
                                            Next
                                            ' The ticket settings go to the OggettoChiamata object
                                            ' exposed by the QR object, not to the QR object
                                            ' itself.
                                            Dim OggettoLocale As New OggettoQRCodeChiamata
                                            OggettoLocale.OggettoChiamata.NomeServer = NomeServer_internal
                                            OggettoLocale.OggettoChiamata.NomeDataBase = NomeDatabase_internal
                                            OggettoLocale.OggettoChiamata.ConnectionTimeOut = ConnectionTimeOut_internal
                                            OggettoLocale.OggettoChiamata.SIDOrganizzazione = SIDOrganizzazione_internal
                                            ' Same rule for the ticket QR code: outside preview
                                            ' the three ticket keys are used, and in preview the
                                            ' key is GUID_NULLO with year and number 0.
                                            If SwStampaAnteprima_internal = False Then
                                                OggettoLocale.OggettoChiamata.SIDTipoChiamata = ST_SIDTipoChiamata_internal
                                                OggettoLocale.OggettoChiamata.AnnoRiferimento = ST_AnnoRiferimento_internal
                                                OggettoLocale.OggettoChiamata.NumeroChiamata = ST_NumeroChiamata_internal
                                            Else
                                                OggettoLocale.OggettoChiamata.SIDTipoChiamata = FunzioniDiStampa.GUID_NULLO
                                                OggettoLocale.OggettoChiamata.AnnoRiferimento = 0
                                                OggettoLocale.OggettoChiamata.NumeroChiamata = 0
                                            End If
                                            OggettoLocale.RadiceSitoWeb = TestoElemento
                                            ' Size follows the same Val/CInt rule as the hardware
                                            ' QR code: "150" gives 150, an empty format string
                                            ' gives 0.
                                            OggettoLocale.Dimensioni = CInt(Val(FontFormatString))
                                            OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)

                                        ' For enterprise services,
                                        ' RecuperaDatiInizialiModuloDiTipoServizioEnterprise runs
                                        ' first, then the group or field lookup.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_GRUPPO_SERVIZI
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ES_SEGruppiDiServizi()
                                                OggettoGrafico.GeneraValoreAutomatico(ES_DescrizioneGruppoDiServizi_internal)
                                            End If

                                        ' Service description, from the service load alone, with
                                        ' no lookup.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                OggettoGrafico.GeneraValoreAutomatico(ES_Descrizione_internal)
                                            End If

                                        ' No load call here. ES_SIDGruppoDiServizi and
                                        ' ES_SIDServizioEnterprise are passed as they stand.
                                        Case TipoElementoModuloStampa.SERVIZIO_ENTERPRISE_ESTESO
                                            If SwStampaAnteprima_internal = False Then
                                                Dim OggettoLocale As New OggettoServizioEnterprise
                                                OggettoLocale.NomeServer = NomeServer_internal
                                                OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                OggettoLocale.SIDGruppoDiServizi = ES_SIDGruppoDiServizi_internal
                                                OggettoLocale.SIDServizioEnterprise = ES_SIDServizioEnterprise_internal
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        ' Service cost centre: the service load, then the cost
                                        ' centre lookup.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_CENTRO_COSTO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ES_CentriCosto()
                                                OggettoGrafico.GeneraValoreAutomatico(ES_DescrizioneCentroCosto_internal)
                                            End If

                                        ' Service sub cost centre, resolved after the service
                                        ' load.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_SOTTO_CENTRO_COSTO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ES_CentriSubCosto()
                                                OggettoGrafico.GeneraValoreAutomatico(ES_DescrizioneCentroSubCosto_internal)
                                            End If

                                        ' Service sub-sub cost centre, resolved after the service
                                        ' load.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_SOTTO_SOTTO_CENTRO_COSTO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ES_CentriSubSubCosto()
                                                OggettoGrafico.GeneraValoreAutomatico(ES_DescrizioneCentroSubSubCosto_internal)
                                            End If

                                        ' Service flag descriptions need their type lookup after
                                        ' the service load. The note cases do not.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG1_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ES_TipiFlag1ServizioEnterprise()
                                                OggettoGrafico.GeneraValoreAutomatico(ES_DescrizioneFlag1ServizioEnterprise_internal)
                                            End If

                                        ' Flag 1 note of the service.
                                        Case TipoElementoModuloStampa.NOTE_FLAG1_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                OggettoGrafico.GeneraValoreAutomatico(ES_NoteFlag1ServizioEnterprise_internal)
                                            End If

                                        ' Service flag 2 description, with its own type lookup.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG2_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ES_TipiFlag2ServizioEnterprise()
                                                OggettoGrafico.GeneraValoreAutomatico(ES_DescrizioneFlag2ServizioEnterprise_internal)
                                            End If

                                        ' Flag 2 note of the service.
                                        Case TipoElementoModuloStampa.NOTE_FLAG2_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                OggettoGrafico.GeneraValoreAutomatico(ES_NoteFlag2ServizioEnterprise_internal)
                                            End If

                                        ' Service flag 3 description, with its own type lookup.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG3_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ES_TipiFlag3ServizioEnterprise()
                                                OggettoGrafico.GeneraValoreAutomatico(ES_DescrizioneFlag3ServizioEnterprise_internal)
                                            End If

                                        ' Flag 3 note of the service.
                                        Case TipoElementoModuloStampa.NOTE_FLAG3_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                OggettoGrafico.GeneraValoreAutomatico(ES_NoteFlag3ServizioEnterprise_internal)
                                            End If

                                        ' Service notes, from the service load alone.
                                        Case TipoElementoModuloStampa.NOTE_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                OggettoGrafico.GeneraValoreAutomatico(ES_Note_internal)
                                            End If

                                        ' For the service owner's workstation, the service load
                                        ' runs first, then RecuperaDatiIniziali_ESO_Postazioni,
                                        ' then any lookup for the field.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_DescrizionePostazione_internal)
                                            End If

                                        ' Only the service load runs.
                                        ' ESO_SIDPostazioneProprietario is passed as it stands
                                        ' after it.
                                        Case TipoElementoModuloStampa.POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE_ESTESO
                                            If SwStampaAnteprima_internal = False Then
                                                Dim OggettoLocale As New OggettoPostazione
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                OggettoLocale.NomeServer = NomeServer_internal
                                                OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                OggettoLocale.SIDPostazione = ESO_SIDPostazioneProprietario_internal
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        ' Department of the service owner's workstation: the
                                        ' service load, then RecuperaDatiIniziali_ESO_Postazioni.
                                        Case TipoElementoModuloStampa.DIPARTIMENTO_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_Dipartimento_internal)
                                            End If

                                        ' Profile of the service owner's workstation, printed from
                                        ' ESO_UtenteDominioAssociato.
                                        Case TipoElementoModuloStampa.PROFILO_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_UtenteDominioAssociato_internal)
                                            End If


                                        ' The service owner's phones, e-mail and notes below
                                        ' follow the same two loads with no further lookup.
                                        Case TipoElementoModuloStampa.TELEFONO_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_Telefono_internal)
                                            End If

                                        ' Second phone of the service owner's workstation.
                                        Case TipoElementoModuloStampa.TELEFONO2_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_Telefono2_internal)
                                            End If

                                        ' Mobile phone of the service owner's workstation.
                                        Case TipoElementoModuloStampa.TELEFONO_MOBILE_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_TelefonoMobile_internal)
                                            End If

                                        ' Fax number of the service owner's workstation.
                                        Case TipoElementoModuloStampa.TELEFONO_FAX_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_TelefonoFax_internal)
                                            End If

                                        ' Home phone of the service owner's workstation.
                                        Case TipoElementoModuloStampa.TELEFONO_ABITAZIONE_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_TelefonoAbitazione_internal)
                                            End If

                                        ' Second home phone of the service owner's workstation.
                                        Case TipoElementoModuloStampa.TELEFONO_ABITAZIONE2_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_TelefonoAbitazione2_internal)
                                            End If

                                        ' E-mail of the service owner's workstation.
                                        Case TipoElementoModuloStampa.EMAIL_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_eMail_internal)
                                            End If

                                        ' Notes of the service owner's workstation.
                                        Case TipoElementoModuloStampa.NOTE_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_NotePostazione_internal)
                                            End If


                                        ' Service owner flag descriptions add the owner flag type
                                        ' lookup as a third call.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG1_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                RecuperaDatiIniziali_ESO_TipiFlag1Postazione()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_DescrizioneFlag1_internal)
                                            End If

                                        ' Service owner flag 1 note, with no type lookup.
                                        Case TipoElementoModuloStampa.NOTE_FLAG1_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_NoteFlag1Postazione_internal)
                                            End If


                                        ' Service owner flag 2 description, with its type lookup
                                        ' as the third call.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG2_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                RecuperaDatiIniziali_ESO_TipiFlag2Postazione()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_DescrizioneFlag2_internal)
                                            End If

                                        ' Service owner flag 2 note, with no type lookup.
                                        Case TipoElementoModuloStampa.NOTE_FLAG2_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_NoteFlag2Postazione_internal)
                                            End If


                                        ' Service owner flag 3 description, with its type lookup
                                        ' as the third call.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG3_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                RecuperaDatiIniziali_ESO_TipiFlag3Postazione()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_DescrizioneFlag3_internal)
                                            End If

                                        ' Service owner flag 3 note, with no type lookup.
                                        Case TipoElementoModuloStampa.NOTE_FLAG3_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_NoteFlag3Postazione_internal)
                                            End If

                                        ' The service owner's cost centre and location levels each
                                        ' add their own lookup after the two loads.
                                        Case TipoElementoModuloStampa.CENTRO_COSTO_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                RecuperaDatiIniziali_ESO_CentriCosto()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_DescrizioneCentroCosto_internal)
                                            End If


                                        ' Sub cost centre of the service owner's workstation.
                                        Case TipoElementoModuloStampa.SOTTO_CENTRO_COSTO_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                RecuperaDatiIniziali_ESO_CentriSubCosto()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_DescrizioneCentroSubCosto_internal)
                                            End If

                                        ' Sub-sub cost centre of the service owner's workstation.
                                        Case TipoElementoModuloStampa.SOTTO_SOTTO_CENTRO_COSTO_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                RecuperaDatiIniziali_ESO_CentriSubSubCosto()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_DescrizioneCentroSubSubCosto_internal)
                                            End If

                                        ' Area of the service owner's workstation.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_AREA_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                RecuperaDatiIniziali_ESO_Aree()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_DescrizioneArea_internal)
                                            End If

                                        ' Site of the service owner's workstation.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_SITO_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                RecuperaDatiIniziali_ESO_Siti()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_DescrizioneSito_internal)
                                            End If


                                        ' Building of the service owner's workstation.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_BUILDING_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                RecuperaDatiIniziali_ESO_Buildings()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_DescrizioneBuilding_internal)
                                            End If


                                        ' Floor of the service owner's workstation.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_PIANO_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                RecuperaDatiIniziali_ESO_Piani()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_DescrizionePiano_internal)
                                            End If

                                        ' Room of the service owner's workstation.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_ROOM_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                RecuperaDatiIniziali_ESO_Rooms()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_DescrizioneRoom_internal)
                                            End If

                                        Case TipoElementoModuloStampa.ICONA_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                ' ST_TipoOggetto chooses the object. The one from
                                                ' CreaElementoStampa is replaced by one of three
                                                ' image types. Each replacement is initialised again
                                                ' because it bypasses the InizializzaOggetto call
                                                ' made after CreaElementoStampa. The object dropped
                                                ' here is not disposed by this method. A value of
                                                ' ST_TipoOggetto that matches none of the three
                                                ' keeps the original object, unfilled.
                                                Select Case ST_TipoOggetto_internal
                                                    ' Service branch:
                                                    ' RecuperaDatiInizialiModuloDiTipoServizioEnterprise
                                                    ' runs first, so the group and service keys passed
                                                    ' below are the ones it leaves.
                                                    Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                                                        RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                        Dim OggettoLocale As New OggettoServizioEnterprise
                                                        OggettoGrafico = New OggettoImmagineServizioEnterpriseIconaServizioEnterprise()
                                                        ' The replacement gets the same version, TipoModulo
                                                        ' and format string as the original, but its
                                                        ' compatibility is not checked again. That check ran
                                                        ' on the original object.
                                                        OggettoGrafico.InizializzaOggetto(VersioneDatabase_internal, TipoModulo_internal, FontFormatString)
                                                        OggettoLocale.NomeServer = NomeServer_internal
                                                        OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                        OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                        OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                        OggettoLocale.SIDGruppoDiServizi = ES_SIDGruppoDiServizi_internal
                                                        OggettoLocale.SIDServizioEnterprise = ES_SIDServizioEnterprise_internal
                                                        OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                                    ' Workstation branch: the workstation load runs
                                                    ' first, and WS_SIDPostazione is passed.
                                                    Case TipoOggettoChiamata.POSTAZIONE
                                                        RecuperaDatiInizialiModuloDiTipoPostazione()
                                                        Dim OggettoLocale As New OggettoPostazione
                                                        OggettoGrafico = New OggettoImmaginePostazioneIconaPostazione()
                                                        OggettoGrafico.InizializzaOggetto(VersioneDatabase_internal, TipoModulo_internal, FontFormatString)
                                                        OggettoLocale.NomeServer = NomeServer_internal
                                                        OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                        OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                        OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                        OggettoLocale.SIDPostazione = WS_SIDPostazione_internal
                                                        OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                                    ' Hardware branch: the hardware load runs first, and
                                                    ' both the workstation key and the hardware key are
                                                    ' passed.
                                                    Case TipoOggettoChiamata.OGGETTO_HARDWARE
                                                        RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                        Dim OggettoLocale As New OggettoHardware
                                                        OggettoGrafico = New OggettoImmagineOggettoHardwareIconaOggettoHardware()
                                                        OggettoGrafico.InizializzaOggetto(VersioneDatabase_internal, TipoModulo_internal, FontFormatString)
                                                        OggettoLocale.NomeServer = NomeServer_internal
                                                        OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                        OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                        OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                        OggettoLocale.SIDPostazione = WS_SIDPostazione_internal
                                                        OggettoLocale.SIDHardware = HO_SIDHardware_internal
                                                        OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                                End Select
                                            Else
                                                ' In preview the object is
                                                ' OggettoImmagineIconaTicketOggetto, initialised but
                                                ' given no value.
                                                OggettoGrafico = New OggettoImmagineIconaTicketOggetto
                                                OggettoGrafico.InizializzaOggetto(VersioneDatabase_internal, TipoModulo_internal, FontFormatString)
                                            End If

                                        Case TipoElementoModuloStampa.DESCRIZIONE_TIPO_OGGETTO
                                            If SwStampaAnteprima_internal = False Then
                                                ' The text object is replaced before the ticket is
                                                ' loaded. The three labels come from resources, and
                                                ' UCase upper-cases them using the current culture.
                                                OggettoGrafico = New OggettoTextBox
                                                OggettoGrafico.InizializzaOggetto(VersioneDatabase_internal, TipoModulo_internal, FontFormatString)
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                ' A ST_TipoOggetto matching none of the three types
                                                ' leaves the new text box without text. It still
                                                ' goes on to the drawing step.
                                                Select Case ST_TipoOggetto_internal
                                                    Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                                                        OggettoGrafico.ImpostaTestoManuale(UCase(My.Resources.Servizio_Enterprise))
                                                    Case TipoOggettoChiamata.POSTAZIONE
                                                        OggettoGrafico.ImpostaTestoManuale(UCase(My.Resources.Postazione))
                                                    Case TipoOggettoChiamata.OGGETTO_HARDWARE
                                                        OggettoGrafico.ImpostaTestoManuale(UCase(My.Resources.oggetto_hardware))
                                                End Select
                                            Else
                                                ' In preview the object is
                                                ' OggettoTextBoxTicketTipoOggetto, initialised but
                                                ' given no text.
                                                OggettoGrafico = New OggettoTextBoxTicketTipoOggetto
                                                OggettoGrafico.InizializzaOggetto(VersioneDatabase_internal, TipoModulo_internal, FontFormatString)
                                            End If

                                        Case TipoElementoModuloStampa.DESCRIZIONE_OGGETTO
                                            ' Here the object type depends on ST_TipoOggetto, so
                                            ' the ticket load comes first and the replacement
                                            ' happens inside each branch. The branches then load
                                            ' the service, the workstation or the hardware before
                                            ' filling.
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                ' A type matching none of the three leaves the
                                                ' object from CreaElementoStampa in place, with no
                                                ' value generated.
                                                Select Case ST_TipoOggetto_internal
                                                    Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                                                        ' The service description is filled from
                                                        ' ES_Descrizione, the same field
                                                        ' DESCRIZIONE_SERVIZIO_ENTERPRISE prints.
                                                        OggettoGrafico = New OggettoTextBoxServizioEnterpriseDescrizione
                                                        OggettoGrafico.InizializzaOggetto(VersioneDatabase_internal, TipoModulo_internal, FontFormatString)
                                                        RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                        OggettoGrafico.GeneraValoreAutomatico(ES_Descrizione_internal)
                                                    Case TipoOggettoChiamata.POSTAZIONE
                                                        ' The workstation description is filled from
                                                        ' WS_DescrizionePostazione, as in
                                                        ' DESCRIZIONE_POSTAZIONE.
                                                        OggettoGrafico = New OggettoTextBoxPostazioneDescrizionePostazione
                                                        OggettoGrafico.InizializzaOggetto(VersioneDatabase_internal, TipoModulo_internal, FontFormatString)
                                                        RecuperaDatiInizialiModuloDiTipoPostazione()
                                                        OggettoGrafico.GeneraValoreAutomatico(WS_DescrizionePostazione_internal)
                                                    Case TipoOggettoChiamata.OGGETTO_HARDWARE
                                                        ' The hardware branch passes a whole OggettoHardware
                                                        ' rather than a single field, with the same keys as
                                                        ' HARDWARE_OGGETTO_ESTESO.
                                                        OggettoGrafico = New OggettoTextBoxOggettoHardwareDescrizioneEstesa
                                                        OggettoGrafico.InizializzaOggetto(VersioneDatabase_internal, TipoModulo_internal, FontFormatString)
                                                        RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                        Dim OggettoLocale As New OggettoHardware()
                                                        OggettoLocale.NomeServer = NomeServer_internal
                                                        OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                        OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                        OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                        OggettoLocale.SIDPostazione = WS_SIDPostazione_internal
                                                        OggettoLocale.SIDHardware = HO_SIDHardware_internal
                                                        OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                                End Select
                                            Else
                                                ' In preview the object is
                                                ' OggettoTextBoxTicketDescrizioneOggetto,
                                                ' initialised but given no value.
                                                OggettoGrafico = New OggettoTextBoxTicketDescrizioneOggetto
                                                OggettoGrafico.InizializzaOggetto(VersioneDatabase_internal, TipoModulo_internal, FontFormatString)
                                            End If


                                        ' Workstation type descriptions need their own type lookup
                                        ' after the record loads.
                                        Case TipoElementoModuloStampa.TIPO_POSTAZIONE_POSTAZIONE
                                            ' Workstation type: the workstation load, then
                                            ' RecuperaDatiIniziali_WS_TipiPostazione.
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WS_TipiPostazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_DescrizioneTipoPostazione_internal)
                                            End If

                                        ' Type of the service owner's workstation: three calls, in
                                        ' the order service, owner workstation, type.
                                        Case TipoElementoModuloStampa.TIPO_POSTAZIONE_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                RecuperaDatiIniziali_ESO_TipiPostazione()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_DescrizioneTipoPostazione_internal)
                                            End If

                                        ' Type of the hardware owner's workstation: three calls,
                                        ' in the order hardware, owner workstation, type.
                                        Case TipoElementoModuloStampa.TIPO_POSTAZIONE_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                RecuperaDatiIniziali_HOO_TipiPostazione()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_DescrizioneTipoPostazione_internal)
                                            End If

                                        ' Unlike most cases, the workstation load and the list
                                        ' setup also run in preview. Only GeneraValoreAutomatico
                                        ' waits for SwStampaAnteprima to be False.
                                        Case TipoElementoModuloStampa.ELENCO_OGGETTI_IN_POSTAZIONE
                                            Dim OggettoLocale As New OggettoElencoOggettiInPostazione
                                            RecuperaDatiInizialiModuloDiTipoPostazione()
                                            OggettoLocale.NumeroPagina = OggettoNumeroPagina.NumeroPaginaRipetutaCorrente
                                            OggettoLocale.NomeServer = NomeServer_internal
                                            OggettoLocale.NomeDataBase = NomeDatabase_internal
                                            OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                            OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                            OggettoLocale.SIDPostazione = WS_SIDPostazione_internal
                                            If SwStampaAnteprima_internal = False Then
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        ' Same layout as ELENCO_OGGETTI_IN_POSTAZIONE, with the
                                        ' service load and ESO_SIDPostazioneProprietario as the
                                        ' workstation. The setup runs in preview too.
                                        Case TipoElementoModuloStampa.ELENCO_POSTAZIONI_DIPENDENTI_DA_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            Dim OggettoLocale As New OggettoElencoOggettiInPostazione
                                            ' The service load runs in preview too, so
                                            ' ESO_SIDPostazioneProprietario holds the value it
                                            ' leaves whether or not the list is generated.
                                            RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                            OggettoLocale.NumeroPagina = OggettoNumeroPagina.NumeroPaginaRipetutaCorrente
                                            OggettoLocale.NomeServer = NomeServer_internal
                                            OggettoLocale.NomeDataBase = NomeDatabase_internal
                                            OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                            OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                            OggettoLocale.SIDPostazione = ESO_SIDPostazioneProprietario_internal
                                            If SwStampaAnteprima_internal = False Then
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        ' Same layout again, with the hardware load and
                                        ' HOO_SIDPostazioneProprietario as the workstation.
                                        Case TipoElementoModuloStampa.ELENCO_OGGETTI_HARDWARE_DIPENDENTI_DA_POSTAZIONE_PROPRIETARIO_OGGETTO_HARDWARE
                                            Dim OggettoLocale As New OggettoElencoOggettiInPostazione
                                            ' The hardware load runs in preview too, so
                                            ' HOO_SIDPostazioneProprietario is refreshed even when
                                            ' nothing is generated.
                                            RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                            OggettoLocale.NumeroPagina = OggettoNumeroPagina.NumeroPaginaRipetutaCorrente
                                            OggettoLocale.NomeServer = NomeServer_internal
                                            OggettoLocale.NomeDataBase = NomeDatabase_internal
                                            OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                            OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                            OggettoLocale.SIDPostazione = HOO_SIDPostazioneProprietario_internal
                                            If SwStampaAnteprima_internal = False Then
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        ' Problem type 2: the ticket load, then its own type
                                        ' lookup.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_TIPO_PROBLEMA2_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_TipiProblema2()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DescrizioneTipoProblema2_internal)
                                            End If

                                        ' Problem type 3: the ticket load, then its own type
                                        ' lookup.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_TIPO_PROBLEMA3_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_TipiProblema3()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DescrizioneTipoProblema3_internal)
                                            End If

                                        ' Support group type 1: the ticket load, then its own type
                                        ' lookup.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_TipiGruppoSupporto1()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DescrizioneTipoGruppoSupporto1_internal)
                                            End If

                                        ' Support group type 2: the ticket load, then its own type
                                        ' lookup.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_TipiGruppoSupporto2()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DescrizioneTipoGruppoSupporto2_internal)
                                            End If

                                        ' Solution type 2: the ticket load, then its own type
                                        ' lookup.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_TIPO_SOLUZIONE2_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_TipiSoluzione2()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DescrizioneTipoSoluzione2_internal)
                                            End If

                                        ' Solution type 3: the ticket load, then its own type
                                        ' lookup.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_TIPO_SOLUZIONE3_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_TipiSoluzione3()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DescrizioneTipoSoluzione3_internal)
                                            End If

                                        ' The start-processing deadline and its state share
                                        ' RecuperaDatiIniziali_ST_DataMaxStartProcessing.
                                        Case TipoElementoModuloStampa.DATA_MAX_INIZIO_LAVORAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_DataMaxStartProcessing()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DataMaxInizioLavorazione_internal)
                                            End If

                                        Case TipoElementoModuloStampa.DATA_MAX_INIZIO_LAVORAZIONE_STATO
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_DataMaxStartProcessing()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DataMaxInizioLavorazioneStato_internal)
                                            End If

                                        ' The start-processing minutes come from the priority
                                        ' lookup shared with the response and fix minutes.
                                        Case TipoElementoModuloStampa.PRIORITA_MINUTI_INIZIO_LAVORAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_ContrattiTipiPriorità()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_PrioritàMinutiInizioLavorazione_internal)
                                            End If

                                        ' Current assignment date, from the ticket load alone.
                                        Case TipoElementoModuloStampa.DATA_ASSEGNAZIONE_CORRENTE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DataAssegnazioneCorrente_internal)
                                            End If

                                        ' For the contact workstation, most fields use the ticket
                                        ' load followed by RecuperaDatiIniziali_STC_Postazioni.
                                        ' The flag descriptions, cost centres and location cases
                                        ' instead call their own lookup right after the ticket
                                        ' load.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_DescrizionePostazione_internal)
                                            End If

                                        ' The contact workstation type needs both the STC
                                        ' workstation load and the type lookup, in that order.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_TIPO_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Postazioni()
                                                RecuperaDatiIniziali_STC_TipiPostazione()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_DescrizioneTipoPostazione_internal)
                                            End If

                                        ' No load call here. STC_SIDPostazioneContatto must
                                        ' already hold the key when this element is reached.
                                        Case TipoElementoModuloStampa.POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                Dim OggettoLocale As New OggettoPostazione
                                                OggettoLocale.NomeServer = NomeServer_internal
                                                OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                OggettoLocale.SIDPostazione = STC_SIDPostazioneContatto_internal
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        ' Department of the contact workstation.
                                        Case TipoElementoModuloStampa.DIPARTIMENTO_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_Dipartimento_internal)
                                            End If

                                        ' Profile of the contact workstation, printed from
                                        ' STC_UtenteDominioAssociato.
                                        Case TipoElementoModuloStampa.PROFILO_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_UtenteDominioAssociato_internal)
                                            End If

                                        ' Phone of the contact workstation. The remaining contact
                                        ' phones, e-mail and notes follow the same two loads.
                                        Case TipoElementoModuloStampa.TELEFONO_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_Telefono_internal)
                                            End If

                                        ' Second phone of the contact workstation.
                                        Case TipoElementoModuloStampa.TELEFONO2_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_Telefono2_internal)
                                            End If

                                        ' Mobile phone of the contact workstation.
                                        Case TipoElementoModuloStampa.TELEFONO_MOBILE_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_TelefonoMobile_internal)
                                            End If

                                        ' Fax number of the contact workstation.
                                        Case TipoElementoModuloStampa.TELEFONO_FAX_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_TelefonoFax_internal)
                                            End If

                                        ' Home phone of the contact workstation.
                                        Case TipoElementoModuloStampa.TELEFONO_ABITAZIONE_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_TelefonoAbitazione_internal)
                                            End If

                                        ' Second home phone of the contact workstation.
                                        Case TipoElementoModuloStampa.TELEFONO_ABITAZIONE2_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_TelefonoAbitazione2_internal)
                                            End If

                                        ' E-mail of the contact workstation.
                                        Case TipoElementoModuloStampa.EMAIL_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_Email_internal)
                                            End If

                                        ' Notes of the contact workstation.
                                        Case TipoElementoModuloStampa.NOTE_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_NotePostazione_internal)
                                            End If

                                        ' Only the ticket load runs before
                                        ' STC_SIDPostazioneContatto is read.
                                        Case TipoElementoModuloStampa.ELENCO_OGGETTI_HARDWARE_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                Dim OggettoLocale As New OggettoElencoOggettiInPostazione
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoLocale.NumeroPagina = OggettoNumeroPagina.NumeroPaginaRipetutaCorrente
                                                OggettoLocale.NomeServer = NomeServer_internal
                                                OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                OggettoLocale.SIDPostazione = STC_SIDPostazioneContatto_internal
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG1_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_TipiFlag1Postazione()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_DescrizioneFlag1_internal)
                                            End If

                                        ' The contact flag notes go through
                                        ' RecuperaDatiIniziali_STC_Postazioni, unlike the flag
                                        ' descriptions beside them.
                                        Case TipoElementoModuloStampa.NOTE_FLAG1_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_NoteFlag1Postazione_internal)
                                            End If

                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG2_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_TipiFlag2Postazione()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_DescrizioneFlag2_internal)
                                            End If

                                        ' Flag 2 note of the contact workstation.
                                        Case TipoElementoModuloStampa.NOTE_FLAG2_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_NoteFlag2Postazione_internal)
                                            End If

                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG3_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_TipiFlag3Postazione()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_DescrizioneFlag3_internal)
                                            End If

                                        ' Flag 3 note of the contact workstation.
                                        Case TipoElementoModuloStampa.NOTE_FLAG3_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_NoteFlag3Postazione_internal)
                                            End If

                                        Case TipoElementoModuloStampa.DESCRIZIONE_CENTRO_COSTO_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_CentriCosto()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_DescrizioneCentroCosto_internal)
                                            End If

                                        Case TipoElementoModuloStampa.DESCRIZIONE_SOTTO_CENTRO_COSTO_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_CentriSubCosto()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_DescrizioneCentroSubCosto_internal)
                                            End If

                                        Case TipoElementoModuloStampa.DESCRIZIONE_SOTTO_SOTTO_CENTRO_COSTO_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_CentriSubSubCosto()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_DescrizioneCentroSubSubCosto_internal)
                                            End If

                                        Case TipoElementoModuloStampa.DESCRIZIONE_AREA_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Aree()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_DescrizioneArea_internal)
                                            End If

                                        Case TipoElementoModuloStampa.DESCRIZIONE_SITO_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Siti()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_DescrizioneSito_internal)
                                            End If

                                        Case TipoElementoModuloStampa.DESCRIZIONE_BUILDING_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Buildings()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_DescrizioneBuilding_internal)
                                            End If

                                        Case TipoElementoModuloStampa.DESCRIZIONE_PIANO_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Piani()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_DescrizionePiano_internal)
                                            End If

                                        Case TipoElementoModuloStampa.DESCRIZIONE_ROOM_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Rooms()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_DescrizioneRoom_internal)
                                            End If

                                        ' Company serial number of the workstation. The owner,
                                        ' service owner, contact and manager variants print the
                                        ' matching field of their own workstation.
                                        Case TipoElementoModuloStampa.MATRICOLA_AZIENDALE_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_MatricolaAziendale_internal)
                                            End If

                                        ' Company serial number of the hardware owner's
                                        ' workstation, after the hardware load and the owner load.
                                        Case TipoElementoModuloStampa.MATRICOLA_AZIENDALE_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_MatricolaAziendale_internal)
                                            End If

                                        ' Company serial number of the service owner's
                                        ' workstation, after the service load and the owner load.
                                        Case TipoElementoModuloStampa.MATRICOLA_AZIENDALE_POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_MatricolaAziendale_internal)
                                            End If

                                        ' Second serial number of the hardware, from the hardware
                                        ' load.
                                        Case TipoElementoModuloStampa.SERIAL_NUMBER_2
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_SerialNumber2_internal)
                                            End If

                                        ' Second IMEI of the hardware, from the hardware load.
                                        Case TipoElementoModuloStampa.IMEI2_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_IMEI2_internal)
                                            End If

                                        ' PIN of the hardware, from the hardware load.
                                        Case TipoElementoModuloStampa.PIN_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_PIN_internal)
                                            End If

                                        ' Company serial number of the contact workstation, after
                                        ' the ticket load and the STC load.
                                        Case TipoElementoModuloStampa.MATRICOLA_AZIENDALE_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_MatricolaAziendale_internal)
                                            End If

                                        ' Address of the alternative contact, from the ticket
                                        ' load.
                                        Case TipoElementoModuloStampa.INDIRIZZO_CONTATTO_ALTERNATIVO
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_IndirizzoContattoAlternativo_internal)
                                            End If

                                        ' Notes on the alternative contact, from the ticket load.
                                        Case TipoElementoModuloStampa.NOTE_CONTATTO_ALTERNATIVO
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_NoteContattoAlternativo_internal)
                                            End If

                                        ' Current processing date, from the ticket load.
                                        Case TipoElementoModuloStampa.DATA_LAVORAZIONE_CORRENTE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DataLavorazioneCorrente_internal)
                                            End If

                                        ' First processing date, from the ticket load.
                                        Case TipoElementoModuloStampa.DATA_PRIMA_LAVORAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DataPrimaLavorazione_internal)
                                            End If

                                        ' Problem title, from the ticket load.
                                        Case TipoElementoModuloStampa.TITOLO_PROBLEMA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_TitoloProblema_internal)
                                            End If

                                        ' The support supplier fields below all call
                                        ' RecuperaDatiIniziali_ST_Fornitori_Supporto after the
                                        ' ticket load. With several of them on one page, both
                                        ' calls run once for each element.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_FORNITORE_SUPPORTO
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_Fornitori_Supporto()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DescrizioneFornitoreSupporto_internal)
                                            End If

                                        ' Support supplier address.
                                        Case TipoElementoModuloStampa.INDIRIZZO_FORNITORE_SUPPORTO
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_Fornitori_Supporto()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_IndirizzoFornitoreSupporto_internal)
                                            End If

                                        ' Support supplier phone.
                                        Case TipoElementoModuloStampa.TELEFONO_FORNITORE_SUPPORTO
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_Fornitori_Supporto()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_TelefonoFornitoreSupporto_internal)
                                            End If

                                        ' Support supplier e-mail.
                                        Case TipoElementoModuloStampa.EMAIL_FORNITORE_SUPPORTO
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_Fornitori_Supporto()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_EmailFornitoreSupporto_internal)
                                            End If

                                        ' Support supplier web site.
                                        Case TipoElementoModuloStampa.SITO_WEB_FORNITORE_SUPPORTO
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_Fornitori_Supporto()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_SitoWebFornitoreSupporto_internal)
                                            End If

                                        ' Support supplier notes.
                                        Case TipoElementoModuloStampa.NOTE_FORNITORE_SUPPORTO
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_Fornitori_Supporto()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_NoteFornitoreSupporto_internal)
                                            End If

                                        ' CObj boxes ST_Valutazione, so it is passed as Object.
                                        ' VALUTAZIONE2 below passes the same field converted with
                                        ' CByte.
                                        Case TipoElementoModuloStampa.VALUTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(CObj(ST_Valutazione_internal))
                                            End If

                                        ' Login of the operator who gave the rating, from the
                                        ' ticket load.
                                        Case TipoElementoModuloStampa.LOGIN_OPERATORE_VALUTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_LoginOperatoreValutazione_internal)
                                            End If

                                        ' Rating date, from the ticket load.
                                        Case TipoElementoModuloStampa.DATA_VALUTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DataValutazione_internal)
                                            End If

                                        ' Rating notes, from the ticket load.
                                        Case TipoElementoModuloStampa.NOTE_VALUTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_NoteValutazione_internal)
                                            End If

                                        Case TipoElementoModuloStampa.INDIRIZZO_FORNITORE_ACQUISTO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_IndirizzoFornitoreAcquisto_internal)
                                            End If

                                        Case TipoElementoModuloStampa.TELEFONO_FORNITORE_ACQUISTO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_TelefonoFornitoreAcquisto_internal)
                                            End If

                                        Case TipoElementoModuloStampa.EMAIL_FORNITORE_ACQUISTO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_EmailFornitoreAcquisto_internal)
                                            End If

                                        Case TipoElementoModuloStampa.SITO_WEB_FORNITORE_ACQUISTO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_SitoWebFornitoreAcquisto_internal)
                                            End If

                                        Case TipoElementoModuloStampa.NOTE_FORNITORE_ACQUISTO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_NoteFornitoreAcquisto_internal)
                                            End If

                                        ' Contract notes share RecuperaDatiIniziali_ST_Contratti
                                        ' with the other contract cases.
                                        Case TipoElementoModuloStampa.NOTE_CONTRATTO
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_Contratti()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_NoteContratto_internal)
                                            End If

                                        ' Loads the workstation record, not the ticket, before
                                        ' passing WS_SIDPostazione.
                                        Case TipoElementoModuloStampa.POSTAZIONE_APERTURA_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                Dim OggettoLocale As New OggettoPostazione
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                OggettoLocale.NomeServer = NomeServer_internal
                                                OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                OggettoLocale.SIDPostazione = WS_SIDPostazione_internal
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        ' Passes the two support-group-type keys, the support
                                        ' group key and the assigned operator key as a string, all
                                        ' taken after the ticket load.
                                        Case TipoElementoModuloStampa.ASSEGNATO350
                                            If SwStampaAnteprima_internal = False Then
                                                Dim OggettoLocale As New OggettoOperatoreAssegnato350
                                                RecuperaDatiInizialiModuloDiTipoChiamata()

                                                OggettoLocale.NomeServer = NomeServer_internal
                                                OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                OggettoLocale.SIDTipoGruppoSupporto1 = ST_SIDTipoGruppoSupporto1_internal
                                                OggettoLocale.SIDTipoGruppoSupporto2 = ST_SIDTipoGruppoSupporto2_internal
                                                OggettoLocale.SIDGruppoSupporto = ST_SIDGruppoSupporto_internal
                                                ' The assigned operator key is passed in its string
                                                ' form, as ST_SIDOperatoreAssegnatoStringa holds it.
                                                OggettoLocale.SIDOperatoreAssegnatoStringa = ST_SIDOperatoreAssegnatoStringa_internal

                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        ' Takes the same ST_Valutazione as VALUTAZIONE; any
                                        ' difference lies in the object CreaElementoStampa built
                                        ' for this code. The rating charts (colour and
                                        ' monochrome) take it as the Byte it is read as.
                                        Case TipoElementoModuloStampa.VALUTAZIONE2,
                                             TipoElementoModuloStampa.OggettoTicketValutazioneMonocoloreImmagine
                                            ' If ST_Valutazione holds a value outside 0 to 255,
                                            ' CByte throws an OverflowException. The enclosing Try
                                            ' has no Catch, so that exception leaves the method.
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(CByte(ST_Valutazione_internal))
                                            End If

                                        ' For the manager workstation, the workstation load runs
                                        ' first, then RecuperaDatiIniziali_WSM_Postazioni, then
                                        ' any lookup for the field.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_DescrizionePostazione_internal)
                                            End If

                                        ' Only the workstation load runs. WSM_SIDPostazioneManager
                                        ' is passed as it stands after it.
                                        Case TipoElementoModuloStampa.POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                Dim OggettoLocale As New OggettoPostazione
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                OggettoLocale.NomeServer = NomeServer_internal
                                                OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                OggettoLocale.SIDPostazione = WSM_SIDPostazioneManager_internal
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        ' Manager workstation type: three calls, in the order
                                        ' workstation, manager workstation, type.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_TIPO_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                RecuperaDatiIniziali_WSM_TipiPostazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_DescrizioneTipoPostazione_internal)
                                            End If

                                        ' Same object and key as POSTAZIONE_MANAGER; any
                                        ' difference lies in the object CreaElementoStampa built.
                                        Case TipoElementoModuloStampa.TIPO_POSTAZIONE_MANAGER_ESTESO
                                            If SwStampaAnteprima_internal = False Then
                                                Dim OggettoLocale As New OggettoPostazione
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                OggettoLocale.NomeServer = NomeServer_internal
                                                OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                OggettoLocale.SIDPostazione = WSM_SIDPostazioneManager_internal
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        ' Profile of the manager workstation, printed from
                                        ' WSM_UtenteDominioAssociato.
                                        Case TipoElementoModuloStampa.UTENTE_DOMINIO_PROFILO_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_UtenteDominioAssociato_internal)
                                            End If

                                        ' Phone of the manager workstation. The following manager
                                        ' contact fields use the same two loads.
                                        Case TipoElementoModuloStampa.TELEFONO_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_Telefono_internal)
                                            End If

                                        ' Second phone of the manager workstation.
                                        Case TipoElementoModuloStampa.TELEFONO2_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_Telefono2_internal)
                                            End If

                                        ' Mobile phone of the manager workstation.
                                        Case TipoElementoModuloStampa.TELEFONO_MOBILE_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_TelefonoMobile_internal)
                                            End If

                                        ' Fax number of the manager workstation.
                                        Case TipoElementoModuloStampa.TELEFONO_FAX_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_TelefonoFax_internal)
                                            End If

                                        ' Home phone of the manager workstation.
                                        Case TipoElementoModuloStampa.TELEFONO_ABITAZIONE_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_TelefonoAbitazione_internal)
                                            End If

                                        ' Second home phone of the manager workstation.
                                        Case TipoElementoModuloStampa.TELEFONO_ABITAZIONE2_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_TelefonoAbitazione2_internal)
                                            End If

                                        ' E-mail of the manager workstation.
                                        Case TipoElementoModuloStampa.EMAIL_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_eMail_internal)
                                            End If

                                        ' Department of the manager workstation.
                                        Case TipoElementoModuloStampa.DIPARTIMENTO_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_Dipartimento_internal)
                                            End If

                                        ' Company serial number of the manager workstation.
                                        Case TipoElementoModuloStampa.MATRICOLA_AZIENDALE_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_MatricolaAziendale_internal)
                                            End If

                                        ' Notes of the manager workstation.
                                        Case TipoElementoModuloStampa.NOTE_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_NotePostazione_internal)
                                            End If

                                        ' Same layout as ELENCO_OGGETTI_IN_POSTAZIONE, with
                                        ' WSM_SIDPostazioneManager as the workstation. The setup
                                        ' runs in preview too.
                                        Case TipoElementoModuloStampa.ELENCO_OGGETTI_POSTAZIONE_MANAGER
                                            Dim OggettoLocale As New OggettoElencoOggettiInPostazione
                                            ' The workstation load runs here even in preview, so
                                            ' the manager key used below is the one this load
                                            ' leaves.
                                            RecuperaDatiInizialiModuloDiTipoPostazione()
                                            OggettoLocale.NumeroPagina = OggettoNumeroPagina.NumeroPaginaRipetutaCorrente
                                            OggettoLocale.NomeServer = NomeServer_internal
                                            OggettoLocale.NomeDataBase = NomeDatabase_internal
                                            OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                            OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                            OggettoLocale.SIDPostazione = WSM_SIDPostazioneManager_internal
                                            If SwStampaAnteprima_internal = False Then
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        ' Manager flag descriptions add the manager flag type
                                        ' lookup as a third call.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG1_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                RecuperaDatiIniziali_WSM_TipiFlag1Postazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_DescrizioneFlag1_internal)
                                            End If

                                        ' Manager flag 1 note, with no type lookup.
                                        Case TipoElementoModuloStampa.NOTE_FLAG1_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_NoteFlag1Postazione_internal)
                                            End If

                                        ' Manager flag 2 description, with its type lookup.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG2_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                RecuperaDatiIniziali_WSM_TipiFlag2Postazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_DescrizioneFlag2_internal)
                                            End If

                                        ' Manager flag 2 note, with no type lookup.
                                        Case TipoElementoModuloStampa.NOTE_FLAG2_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_NoteFlag2Postazione_internal)
                                            End If

                                        ' Manager flag 3 description, with its type lookup.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_FLAG3_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                RecuperaDatiIniziali_WSM_TipiFlag3Postazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_DescrizioneFlag3_internal)
                                            End If

                                        ' Manager flag 3 note, with no type lookup.
                                        Case TipoElementoModuloStampa.NOTE_FLAG3_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_NoteFlag3Postazione_internal)
                                            End If

                                        ' The manager's cost centre and location levels each add
                                        ' their own lookup after the two loads.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_CENTRO_COSTO_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                RecuperaDatiIniziali_WSM_CentriCosto()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_DescrizioneCentroCosto_internal)
                                            End If

                                        ' Sub cost centre of the manager workstation.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_SOTTO_CENTRO_COSTO_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                RecuperaDatiIniziali_WSM_CentriSubCosto()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_DescrizioneCentroSubCosto_internal)
                                            End If

                                        ' Sub-sub cost centre of the manager workstation.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_SOTTO_SOTTO_CENTRO_COSTO_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                RecuperaDatiIniziali_WSM_CentriSubSubCosto()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_DescrizioneCentroSubSubCosto_internal)
                                            End If

                                        ' Area of the manager workstation.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_AREA_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                RecuperaDatiIniziali_WSM_Aree()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_DescrizioneArea_internal)
                                            End If

                                        ' Site of the manager workstation.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_SITO_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                RecuperaDatiIniziali_WSM_Siti()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_DescrizioneSito_internal)
                                            End If

                                        ' Building of the manager workstation.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_BUILDING_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                RecuperaDatiIniziali_WSM_Buildings()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_DescrizioneBuilding_internal)
                                            End If

                                        ' Floor of the manager workstation.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_PIANO_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                RecuperaDatiIniziali_WSM_Piani()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_DescrizionePiano_internal)
                                            End If

                                        ' Room of the manager workstation.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_ROOM_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                RecuperaDatiIniziali_WSM_Rooms()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_DescrizioneRoom_internal)
                                            End If

                                        ' Unlike
                                        ' POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE,
                                        ' this case runs the ticket load before reading
                                        ' STC_SIDPostazioneContatto.
                                        Case TipoElementoModuloStampa.POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ESTESO
                                            If SwStampaAnteprima_internal = False Then
                                                Dim OggettoLocale As New OggettoPostazione
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoLocale.NomeServer = NomeServer_internal
                                                OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                OggettoLocale.SIDPostazione = STC_SIDPostazioneContatto_internal
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If


                                        ' Same setup as
                                        ' POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE_ESTESO, for
                                        ' a different element code.
                                        Case TipoElementoModuloStampa.POSTAZIONE_PROPRIETARIO_SERVIZIO_ENTERPRISE_ESTESO_2
                                            If SwStampaAnteprima_internal = False Then
                                                Dim OggettoLocale As New OggettoPostazione
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                OggettoLocale.NomeServer = NomeServer_internal
                                                OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                OggettoLocale.SIDPostazione = ESO_SIDPostazioneProprietario_internal
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        ' Same key as POSTAZIONE_ESTESO, but here the workstation
                                        ' load runs first.
                                        Case TipoElementoModuloStampa.POSTAZIONE_ESTESO_2
                                            If SwStampaAnteprima_internal = False Then
                                                Dim OggettoLocale As New OggettoPostazione
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                OggettoLocale.NomeServer = NomeServer_internal
                                                OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                OggettoLocale.SIDPostazione = WS_SIDPostazione_internal
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        ' The warranty expiry has its own lookup after the
                                        ' hardware load.
                                        Case TipoElementoModuloStampa.DATA_SCADENZA_GARANZIA_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HO_DataScadenzaGaranzia()
                                                OggettoGrafico.GeneraValoreAutomatico(HO_DataScadenzaGaranzia_internal)
                                            End If

                                        ' Decoded exactly as the TESTO case; the two codes differ
                                        ' only in the object CreaElementoStampa built.
                                        Case TipoElementoModuloStampa.TESTO_CON_CODIFICA_UNICODE
                                            TestoElemento = ""
                                            ' Rewound for the same reason as in the TESTO case.
                                            MemoryStream.Position = 0
                                            Dim xCount As Integer = Int((MemoryStream.Length - 1) / 2) * 2
                                            For x = 0 To xCount Step 2
                                                If x < Int(((MemoryStream.Length) - 1) / 2) * 2 Then
                                                    ByteAlto = MemoryStream.ReadByte
                                                    ByteBasso = MemoryStream.ReadByte
                                                    TestoElemento = TestoElemento + ChrW(ByteAlto * 256 Or ByteBasso)
                                                End If
                                            Next
                                            ' Unlike the QR code cases, the decoded text is handed
                                            ' to ImpostaTestoManuale and drawn as written.
                                            OggettoGrafico.ImpostaTestoManuale(TestoElemento)

                                        ' The description and the code of the ticket type share
                                        ' RecuperaDatiIniziali_ST_TipiChiamata.
                                        Case TipoElementoModuloStampa.DESCRIZIONE_TIPO_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_TipiChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DescrizioneTipoChiamata_internal)
                                            End If

                                        ' The ticket type code shares
                                        ' RecuperaDatiIniziali_ST_TipiChiamata with the
                                        ' description above.
                                        Case TipoElementoModuloStampa.CODICE_TIPO_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_TipiChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_CodiceTipoChiamata_internal)
                                            End If

                                        ' No load call here. ST_SIDTipoChiamata,
                                        ' ST_AnnoRiferimento and ST_NumeroChiamata are passed as
                                        ' they stand.
                                        Case TipoElementoModuloStampa.CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                Dim OggettoLocale As New OggettoChiamata
                                                OggettoLocale.NomeServer = NomeServer_internal
                                                OggettoLocale.NomeDataBase = NomeDatabase_internal
                                                OggettoLocale.ConnectionTimeOut = ConnectionTimeOut_internal
                                                OggettoLocale.SIDOrganizzazione = SIDOrganizzazione_internal
                                                OggettoLocale.SIDTipoChiamata = ST_SIDTipoChiamata_internal
                                                OggettoLocale.AnnoRiferimento = ST_AnnoRiferimento_internal
                                                OggettoLocale.NumeroChiamata = ST_NumeroChiamata_internal
                                                OggettoGrafico.GeneraValoreAutomatico(OggettoLocale)
                                            End If

                                        ' The full ticket code needs its own lookup after the
                                        ' ticket load.
                                        Case TipoElementoModuloStampa.CODICE_COMPLETO_CHIAMATA
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_ST_CodiceCompletoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_CodiceCompletoChiamata_internal)
                                            End If

                                        ' Approval date, from the ticket load alone.
                                        Case TipoElementoModuloStampa.DATA_APPROVAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_DataApprovazione_internal)
                                            End If

                                        ' Login of the approving operator, from the ticket load
                                        ' alone.
                                        Case TipoElementoModuloStampa.LOGIN_OPERATORE_APPROVAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                OggettoGrafico.GeneraValoreAutomatico(ST_LoginOperatoreApprovazione_internal)
                                            End If

                                        ' Prefix and role of the service owner's workstation come
                                        ' from RecuperaDatiIniziali_ESO_Postazioni, with no
                                        ' further lookup.
                                        Case TipoElementoModuloStampa.PREFISSO_SERVIZIO_ENTERPRISE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_Prefisso_internal)
                                            End If

                                        Case TipoElementoModuloStampa.RUOLO_SERVIZIO_ENTERPRISE_PROPRIETARIO_SERVIZIO_ENTERPRISE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoServizioEnterprise()
                                                RecuperaDatiIniziali_ESO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(ESO_Ruolo_internal)
                                            End If

                                        ' Workstation prefix and role come straight from the
                                        ' workstation load. The manager, owner and contact
                                        ' variants below add their own workstation load.
                                        Case TipoElementoModuloStampa.PREFISSO_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_Prefisso_internal)
                                            End If

                                        ' Workstation role, from the workstation load.
                                        Case TipoElementoModuloStampa.RUOLO_POSTAZIONE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                OggettoGrafico.GeneraValoreAutomatico(WS_Ruolo_internal)
                                            End If

                                        ' Prefix of the manager workstation.
                                        Case TipoElementoModuloStampa.PREFISSO_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_Prefisso_internal)
                                            End If

                                        ' Role of the manager workstation.
                                        Case TipoElementoModuloStampa.RUOLO_POSTAZIONE_MANAGER
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoPostazione()
                                                RecuperaDatiIniziali_WSM_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(WSM_Ruolo_internal)
                                            End If

                                        ' Prefix of the hardware owner's workstation.
                                        Case TipoElementoModuloStampa.PREFISSO_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_Prefisso_internal)
                                            End If

                                        ' Role of the hardware owner's workstation.
                                        Case TipoElementoModuloStampa.RUOLO_POSTAZIONE_PROPRIETARIO_HARDWARE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoOggettoHardware()
                                                RecuperaDatiIniziali_HOO_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(HOO_Ruolo_internal)
                                            End If

                                        ' Prefix of the contact workstation.
                                        Case TipoElementoModuloStampa.PREFISSO_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_Prefisso_internal)
                                            End If

                                        ' Role of the contact workstation.
                                        Case TipoElementoModuloStampa.RUOLO_POSTAZIONE_CONTATTO_EVENTO_CHIAMATA_ASSEGNATO_OPERATORE
                                            If SwStampaAnteprima_internal = False Then
                                                RecuperaDatiInizialiModuloDiTipoChiamata()
                                                RecuperaDatiIniziali_STC_Postazioni()
                                                OggettoGrafico.GeneraValoreAutomatico(STC_Ruolo_internal)
                                            End If

                                    End Select

                                End If

                                ' Runs for every built object, compatible or not. This includes
                                ' the objects replaced in the ICONA_CHIAMATA,
                                ' DESCRIZIONE_TIPO_OGGETTO and DESCRIZIONE_OGGETTO cases, which
                                ' report their own TipoElementoVirtuale. NULLA draws nothing and
                                ' leaves the object undisposed.
                                Select Case OggettoGrafico.TipoElementoVirtuale
                                    ' No properties are copied and StampaOggetto is not called, so
                                    ' the element leaves no mark on the page.
                                    Case TipoElementoVirtuale.NULLA

                                    Case TipoElementoVirtuale.IMMAGINE
                                        ' Images get only the box and the two resize flags. The
                                        ' font, colour and border values read from the row are not
                                        ' applied to them.
                                        OggettoGrafico.ResizableNS = ResizableNS
                                        OggettoGrafico.ResizableWE = ResizableWE
                                        ' Left and Top are passed as stored. No offset from the
                                        ' page margins of e is applied in this method.
                                        OggettoGrafico.Left = OggettoLeft
                                        OggettoGrafico.Top = OggettoTop
                                        OggettoGrafico.Width = OggettoWidth
                                        OggettoGrafico.Height = OggettoHeight
                                        ' Each object is drawn into e and disposed straight away;
                                        ' it is never reused for a later row.
                                        OggettoGrafico.StampaOggetto(e)
                                        OggettoGrafico.Dispose()

                                    Case TipoElementoVirtuale.TABELLA
                                        ' RigheElemento is assigned again here. An object replaced
                                        ' in the Select above never received the assignment made
                                        ' right after CreaElementoStampa. TABELLA is the only
                                        ' branch that sets it.
                                        OggettoGrafico.RigheElemento = RigheElemento
                                        ' Set directly on the property, in addition to the value
                                        ' given to InizializzaOggetto.
                                        OggettoGrafico.FontFormatString = FontFormatString
                                        OggettoGrafico.ResizableNS = ResizableNS
                                        OggettoGrafico.ResizableWE = ResizableWE
                                        OggettoGrafico.Left = OggettoLeft
                                        OggettoGrafico.Top = OggettoTop
                                        OggettoGrafico.Width = OggettoWidth
                                        OggettoGrafico.Height = OggettoHeight
                                        OggettoGrafico.FontName = FontName
                                        ' FontSize comes from a tinyint, so only whole sizes from
                                        ' 0 to 255 can be stored.
                                        OggettoGrafico.FontSize = FontSize
                                        ' FromArgb reads the Int32 as AARRGGBB, with alpha in the
                                        ' top byte. For example, &HFF0000FF (-16776961) is opaque
                                        ' blue, and a stored 0 gives black with alpha 0.
                                        OggettoGrafico.FontForeColor = Color.FromArgb(ForeColor)
                                        OggettoGrafico.FontForeColorTransparent = ForeColorTransparent
                                        ' A stored -1 (&HFFFFFFFF) gives opaque white.
                                        OggettoGrafico.FontBackColor = Color.FromArgb(BackColor)
                                        OggettoGrafico.FontBackColorTransparent = BackColorTransparent
                                        OggettoGrafico.FontBold = FontBold
                                        OggettoGrafico.FontItalic = FontItalic
                                        OggettoGrafico.FontUnderline = FontUnderline
                                        OggettoGrafico.FontHorizontalAlignment = FontHorizontalAlignment
                                        OggettoGrafico.FontVerticalAlignment = FontVerticalAlignment
                                        OggettoGrafico.Border = Border
                                        OggettoGrafico.StampaOggetto(e)
                                        ' After Dispose the object is not used again. The next row
                                        ' builds a new one.
                                        OggettoGrafico.Dispose()
                                    Case TipoElementoVirtuale.TEXTBOX
                                        ' The text branches set the same properties as TABELLA,
                                        ' except RigheElemento.
                                        OggettoGrafico.FontFormatString = FontFormatString
                                        OggettoGrafico.ResizableNS = ResizableNS
                                        OggettoGrafico.ResizableWE = ResizableWE
                                        OggettoGrafico.Left = OggettoLeft
                                        OggettoGrafico.Top = OggettoTop
                                        OggettoGrafico.Width = OggettoWidth
                                        OggettoGrafico.Height = OggettoHeight
                                        OggettoGrafico.FontName = FontName
                                        OggettoGrafico.FontSize = FontSize
                                        ' Same colour conversion as in TABELLA.
                                        OggettoGrafico.FontForeColor = Color.FromArgb(ForeColor)
                                        OggettoGrafico.FontForeColorTransparent = ForeColorTransparent
                                        OggettoGrafico.FontBackColor = Color.FromArgb(BackColor)
                                        OggettoGrafico.FontBackColorTransparent = BackColorTransparent
                                        OggettoGrafico.FontBold = FontBold
                                        OggettoGrafico.FontItalic = FontItalic
                                        OggettoGrafico.FontUnderline = FontUnderline
                                        OggettoGrafico.FontHorizontalAlignment = FontHorizontalAlignment
                                        OggettoGrafico.FontVerticalAlignment = FontVerticalAlignment
                                        OggettoGrafico.Border = Border
                                        OggettoGrafico.StampaOggetto(e)
                                        OggettoGrafico.Dispose()

                                    ' Receives the same settings as TEXTBOX.
                                    Case TipoElementoVirtuale.RICHTEXTBOX
                                        OggettoGrafico.FontFormatString = FontFormatString
                                        OggettoGrafico.ResizableNS = ResizableNS
                                        OggettoGrafico.ResizableWE = ResizableWE
                                        OggettoGrafico.Left = OggettoLeft
                                        OggettoGrafico.Top = OggettoTop
                                        OggettoGrafico.Width = OggettoWidth
                                        OggettoGrafico.Height = OggettoHeight
                                        OggettoGrafico.FontName = FontName
                                        OggettoGrafico.FontSize = FontSize
                                        OggettoGrafico.FontForeColor = Color.FromArgb(ForeColor)
                                        OggettoGrafico.FontForeColorTransparent = ForeColorTransparent
                                        OggettoGrafico.FontBackColor = Color.FromArgb(BackColor)
                                        OggettoGrafico.FontBackColorTransparent = BackColorTransparent
                                        OggettoGrafico.FontBold = FontBold
                                        OggettoGrafico.FontItalic = FontItalic
                                        OggettoGrafico.FontUnderline = FontUnderline
                                        OggettoGrafico.FontHorizontalAlignment = FontHorizontalAlignment
                                        OggettoGrafico.FontVerticalAlignment = FontVerticalAlignment
                                        OggettoGrafico.Border = Border
                                        OggettoGrafico.StampaOggetto(e)
                                        OggettoGrafico.Dispose()

                                    Case TipoElementoVirtuale.SOSPESO_HTMLTEXTBOX
                                        ' Receives the same settings as TEXTBOX.
                                        OggettoGrafico.FontFormatString = FontFormatString
                                        OggettoGrafico.ResizableNS = ResizableNS
                                        OggettoGrafico.ResizableWE = ResizableWE
                                        OggettoGrafico.Left = OggettoLeft
                                        OggettoGrafico.Top = OggettoTop
                                        OggettoGrafico.Width = OggettoWidth
                                        OggettoGrafico.Height = OggettoHeight
                                        OggettoGrafico.FontName = FontName
                                        OggettoGrafico.FontSize = FontSize
                                        OggettoGrafico.FontForeColor = Color.FromArgb(ForeColor)
                                        OggettoGrafico.FontForeColorTransparent = ForeColorTransparent
                                        OggettoGrafico.FontBackColor = Color.FromArgb(BackColor)
                                        OggettoGrafico.FontBackColorTransparent = BackColorTransparent
                                        OggettoGrafico.FontBold = FontBold
                                        OggettoGrafico.FontItalic = FontItalic
                                        OggettoGrafico.FontUnderline = FontUnderline
                                        OggettoGrafico.FontHorizontalAlignment = FontHorizontalAlignment
                                        OggettoGrafico.FontVerticalAlignment = FontVerticalAlignment
                                        OggettoGrafico.Border = Border
                                        OggettoGrafico.StampaOggetto(e)
                                        OggettoGrafico.Dispose()

                                End Select

                            Else

                                ' Shown for the row whose bytes could not be read.
                                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                            End If

                            ' Closed on every row, whether or not the element was drawn.
                            MemoryStream.Close()

                        Loop

                        ' Shown after every row has been drawn, while the reader and the
                        ' connection are still open. Each call builds its own list, so a template
                        ' printed over several pages shows the dialog once for each page that
                        ' holds an incompatible element.
                        If SwElementiNonCompatibili = True Then
                            ' A new dialog is created only in calls that met at least one
                            ' incompatible element.
                            Dim Form1 As New FormListaElementiStampaNonCompatibili()
                            ' The sorted list is passed whole. Its keys are the element names and
                            ' its values the extended compatibility descriptions.
                            Form1.ShowDialogConDati(ListaElementiNonCompatibili)
                        End If

                    End If

                    ' Closes the reader on every path that opened it, before the connection is
                    ' closed.
                    Finally
                    .Close()
                    ' On this path the connection is closed here and again after the With. A
                    ' second Close on a closed SqlConnection raises no error.
                    MyConnection.Close()
                    End Try

                End With

            Else

                ' The query failed, so no element of the page is drawn.
                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

            ' The connection stays open while the elements are drawn and while the dialog is up.
            ' It is closed here only on the paths where Open succeeded.
            MyConnection.Close()

        End If

        ' True also for a page with no rows, and for a page whose elements were all incompatible.
        CaricaControlliEStampaPagina = Not (Errore)

    End Function

#End Region


End Class
