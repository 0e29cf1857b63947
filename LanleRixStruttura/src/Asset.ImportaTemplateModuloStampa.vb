' Imports a print-form template from an .lxt XML file into the SQL Server database behind a
' structure tree node. Each Modulo element becomes a form, each of its Pagina children becomes a
' page, and each Elemento becomes a stored element. The file is read twice: a first pass only
' counts Elemento tags to size the progress bar, and a second pass does the import. Rows are
' written through the stored procedure wrapper. Because the create calls return no key, each form
' and page is created under a temporary GUID description, found again with a direct query, then
' renamed. A single flag carries failure state through the nested steps and stops the read loop,
' and the class also declares the delegate signatures for its events.
Imports LanleRix.Registry
Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports System.IO
Imports System.IO.Ports
Imports System.ServiceProcess
Imports System.Data.OleDb
Imports LanleRix.StoredProcedures
Imports System.Security.Cryptography
Imports System.Threading
Imports System.Xml

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Procedure di stampa"

    ''' <summary>
    ''' Lets the user pick an .lxt template and imports it into NodoPadre's database as a new print
    ''' form for SIDOrganizzazione. The form always takes TipoModuloDelNodoDellaStruttura as its
    ''' type; the template's own type only decides whether to ask for confirmation. Read or database
    ''' errors stop the import with a message. Element incompatibilities and per-element stored
    ''' procedure errors are collected and listed at the end.
    ''' </summary>
    Private Sub ImportaTemplateModuloStampa(ByVal NodoPadre As TreeNode, ByVal SIDOrganizzazione As Guid, ByVal TipoModuloDelNodoDellaStruttura As LanleRix.ModuliStampa.TipoModulo)

        ' The dialog object is used after ShowDialog returns. Its FileName decides the file type,
        ' and its OpenFile method is called twice, once for the counting pass and once for the
        ' import pass, each call giving a new stream on the same file.
        Dim Dialogo As New OpenFileDialog
        Dim Percorso As String

        Dim StreamFile As Stream

        ' The reader is forward-only and cannot be rewound, so a new one is built over a new
        ' stream for each pass.
        Dim FileXml As XmlTextReader
        Dim NodoRadice As XmlNode

        Dim i As Integer
        Dim k As Integer

        Dim TimeOut As Integer

        ' Server, database, version and node type are copied from the parent node's Tag before the
        ' dialog opens. They are used unchanged for the whole import, by both the stored procedure
        ' calls and the lookup queries.
        Dim NomeServer As String
        Dim NomeDatabase As String
        Dim VersioneDatabase As Version
        Dim TipoNodo As Integer

        Dim ConnessioneVia As Boolean
        Dim StringaConnessione As String
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader

        ' Set by a failed connection open or a failed lookup query, and never cleared afterwards.
        ' Every branch that sets it also ends by clearing VersioneCompatibile, so the read loop
        ' ends on its next test and no further lookup runs.
        Dim ErroreTrovato As Boolean
        ' Holds the exception text from the failed open or query. It is appended to the error
        ' message shown in the matching Else branch further down.
        Dim DescrizioneErrore As String
        Dim CommandText As String

        ' True when a file stream cannot be opened or the counting pass throws. A counting failure
        ' still lets the second OpenFile run, because that Try does not test the flag, but the
        ' import pass is then skipped.
        Dim ErroreFile As Boolean

        ' Holds either the user's answer or a forced Yes when the types match. Any value other
        ' than Yes skips creation of the current form.
        Dim Risposta As DialogResult

        Dim Descrizione As String
        ' Starts as the null GUID and is replaced by the key found after the form is created.
        ' Every page and element call for that form passes this key.
        Dim SIDModuloStampa As Guid = FunzioniRentador.GUID_NULLO
        Dim DescrizioneModulo As String = ""
        ' Converted from the TipoModulo attribute text and used only in the compatibility test
        ' below.
        Dim TipoModuloDelTemplate As LanleRix.ModuliStampa.TipoModulo
        ' The page size is read from the Modulo attributes and passed unchanged to both the create
        ' call and the rename call, so the renamed row keeps the same size.
        Dim PaginaWidth As Integer = 0
        Dim PaginaHeight As Integer = 0

        ' Key of the page being filled. It is set by the page lookup, then used by the rename call
        ' and by every element creation on that page.
        Dim SIDPagina As Guid
        Dim DescrizionePagina As String = ""
        ' Read from each page's attributes by implicit conversion, so a value that is not an
        ' integer throws and aborts the import.
        Dim UltimoOrdineZ As Integer = 0

        ' These locals hold one element's values at a time. Each is reassigned from the XML before
        ' the element is sent, and if any read fails the element is not sent, so no value from a
        ' previous element reaches the stored procedure.
        Dim OrdineZ As Int16 = 0
        Dim CodiceElemento As Int16 = 0
        Dim ElementoTop As Int32 = 0
        Dim ElementoLeft As Int32 = 0
        Dim ElementoWidth As Int32 = 0
        Dim ElementoHeight As Int32 = 0
        Dim ResizableNS As Boolean = False
        Dim ResizableWE As Boolean = False
        Dim ImageElemento As String = ""
        ' A new stream is created for each element, and its bytes are passed as an array to the
        ' element creation call.
        Dim Immagine As MemoryStream
        Dim FontName As String = ""
        Dim FontSize As Byte = 0
        Dim ForeColorVal As Int32 = 0
        Dim ForeColorTransparent As Boolean = False
        Dim BackColorVal As Int32 = 0
        Dim BackColorTransparent As Boolean = False
        Dim FontBold As Boolean = False
        Dim FontItalic As Boolean = False
        Dim FontUnderline As Boolean = False
        Dim FontHorizontalAlignment As Byte = 0
        Dim FontVerticalAlignment As Byte = 0
        Dim FontFormatString As String = ""
        Dim RigheElemento As Byte = 0
        Dim Border As Boolean = False

        ' l steps through the hex image text two characters at a time.
        Dim l, m As Integer

        ' Nodo walks the children of the current Modulo, and NodoCampi walks the children of the
        ' current Pagina.
        Dim Nodo, NodoCampi As XmlNode

        Dim StringaVersioneMinima As String
        Dim VersioneMinima As System.Version
        Dim ErroreVersione As String = ""

        ' Starts True and is only ever set to False, never back. Once cleared, it prevents every
        ' further write in this call, including any Modulo elements later in the file.
        Dim VersioneCompatibile As Boolean = True

        ' Only its WoW64 property is read here, to choose the Program Files path for the dialog's
        ' starting folder.
        Dim ChiaviRegistro As New ChiaviRegistro

        ' Collects, keyed by element name, the elements whose compatibility with the form type is
        ' not full and the elements whose creation failed. The flag records that at least one
        ' entry was found. The default string comparer keeps the names sorted, so the final report
        ' comes out ordered by element name.
        Dim ElementiIncompatibiliTrovati As Boolean = False
        Dim ListaElementiIncompatibili As New SortedList(Of String, String)
        Dim DescElementoIncompatibile As String
        Dim NomeNuovoElemento As String

        ' Reset to False before each Modulo's type test, so a compatible form does not carry its
        ' result over to the next one.
        Dim CompatibilitàDelModello As Boolean = False

        ' Tag is late-bound. It must expose NomeServer, NomeDataBase, VersioneDataBase and
        ' TipoNodo, or these lines fail at run time.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ' The database version selects between the two forms of each lookup query. It is also
        ' passed to element construction and initialisation.
        VersioneDatabase = NodoPadre.Tag.VersioneDataBase
        TipoNodo = NodoPadre.Tag.TipoNodo

        ' One wrapper instance serves every stored procedure call. Its ErroreProcedura and
        ' DescrizioneErrore are read right after each call, before the next one. The wrapper also
        ' builds the connection string for the lookup queries.
        Dim SPs As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' DefaultExt makes the dialog add .lxt when the user types a name without an extension.
        ' The filter text comes from the resources.
        Dialogo.DefaultExt = "lxt"
        Dialogo.Filter = My.Resources.File_modello_di_LanleRix_LXT_LXT
        Dialogo.FilterIndex = 1
        ' RestoreDirectory puts the process's current directory back after the dialog closes, so
        ' browsing in the dialog does not change how relative paths resolve.
        Dialogo.RestoreDirectory = True

        ' When WoW64 is True, " (x86)" is appended to the Program Files path before the templates
        ' subfolder. For example, C:\Program Files becomes C:\Program Files (x86).
        If ChiaviRegistro.WoW64 Then
            Percorso = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles).ToString & " (x86)\GarbeVo\LanleRix\Templates"
        Else
            Percorso = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles).ToString & "\GarbeVo\LanleRix\Templates"
        End If
        ' The templates folder is used as the starting folder only when it exists; otherwise the
        ' dialog chooses its own.
        If Directory.Exists(Percorso) Then
            Dialogo.InitialDirectory = Percorso
        End If

        ' Cancel skips everything down to the cleanup at the end.
        If Dialogo.ShowDialog = DialogResult.OK Then
            ' The bar is optional. Every use checks it for Nothing, except the per-element update,
            ' which is wrapped in a Try instead.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                ProgressBarCaricamentoDati_internal.Value = 0                   'La setto a zero così posso aumentare il massimo valore senza problemi
                ProgressBarCaricamentoDati_internal.Visible = True
            End If
            ' From here on, Percorso holds the full path of the chosen file.
            Percorso = Dialogo.FileName
            ' DoEvents lets the progress bar paint before the blocking file read starts.
            Application.DoEvents()

            Try
                ' OpenFile opens the chosen file read-only. An error, such as a locked or deleted
                ' file, is shown and ends the import before anything is read.
                StreamFile = Dialogo.OpenFile
            Catch ex As Exception
                ErroreFile = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not ErroreFile Then
                ' A stream that comes back as Nothing skips the import with no message.
                If Not StreamFile Is Nothing Then
                    ' The file type is decided by the last three characters of the name, in any
                    ' case. The stream is already open at this point, and it is closed after the
                    ' Select in every branch.
                    Select Case UCase(Strings.Right(Dialogo.FileName, 3))
                        ' Right takes the last three characters of the name, so "modello.lxt"
                        ' gives LXT, while a name ending in ".xml" or having no extension falls to
                        ' Case Else.
                        Case "LXT"
                            ' The hourglass is requested only once the file type is accepted.
                            ' DoEvents lets the cursor change appear before the counting pass
                            ' begins.
                            RaiseEvent MostraCursoreClessidra()
                            Application.DoEvents()

                            FileXml = New XmlTextReader(StreamFile)
                            i = 0

                            Try
                                ' The counting pass reads every node to the end of the file. The
                                ' name test ignores case and matches Elemento at any depth.
                                ' Elements of every Modulo in the file therefore add to one total,
                                ' including elements nested where the import pass will not reach
                                ' them.
                                Do While Not FileXml.EOF
                                    FileXml.Read()
                                    If UCase(FileXml.Name) = "ELEMENTO" Then
                                        i += 1
                                    End If
                                Loop
                            Catch ex As Exception
                                ErroreFile = True
                                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End Try
                            ' XmlTextReader reports the name on both the start tag and the end
                            ' tag, so each <Elemento>…</Elemento> is counted twice and halving
                            ' gives the element count. For example, 4 elements give 8 matches and
                            ' a maximum of 4. A self-closing <Elemento/> is counted only once, so
                            ' the maximum can come out below the real count.
                            i = Int(i / 2)
                            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                                ProgressBarCaricamentoDati_internal.Maximum = i
                            End If
                            ' Closing the reader ends the counting pass. The reference is cleared
                            ' because a new reader is built for the import pass.
                            FileXml.Close()
                            FileXml = Nothing

                            Try
                                ' Closing the first reader also closes the stream it read, so the
                                ' file is opened again for the second pass.
                                StreamFile = Dialogo.OpenFile
                            Catch ex As Exception
                                ErroreFile = True
                                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End Try

                            If Not ErroreFile Then
                                ' The import pass starts again at the top of the file with a fresh
                                ' reader over the second stream.
                                FileXml = New XmlTextReader(StreamFile)
                                ' From here on, i counts the elements actually processed across
                                ' all pages, and it drives the progress bar.
                                i = 0

                                ' VersioneCompatibile works as the general "keep going" flag. Any
                                ' failure below clears it (a missing attribute, a stored procedure
                                ' error, a row not found), and the loop then stops at the next
                                ' read.
                                Do While (Not FileXml.EOF) And VersioneCompatibile
                                    ' Each Read moves to the next node of any kind, so the name
                                    ' test below also sees text nodes, whitespace and end tags.
                                    ' None of these match Modulo, so they are skipped.
                                    FileXml.Read()

                                    If UCase(FileXml.Name) = "MODULO" Then
                                        ' ReadNode consumes the whole Modulo subtree and leaves
                                        ' the reader past it, so this loop never sees the Pagina
                                        ' and Elemento nodes inside. Every Modulo element found in
                                        ' the file is imported as a separate form.
                                        NodoRadice = New XmlDocument().ReadNode(FileXml)

                                        Try
                                            ' A missing attribute or a string that Version cannot
                                            ' parse aborts the import before anything is written.
                                            StringaVersioneMinima = NodoRadice.Attributes("VersioneMinima").Value.ToString
                                            VersioneMinima = New System.Version(StringaVersioneMinima)
                                        Catch ex As Exception
                                            VersioneCompatibile = False
                                            MsgBox(My.Resources.Il_valore_VersioneMinima_non_è_stato_trovato_Il_template_non_può_essere_letto, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                        End Try

                                        If VersioneCompatibile Then
                                            Try
                                                ' The description is taken as raw text with no
                                                ' conversion, so it can only fail when the attribute
                                                ' is missing.
                                                DescrizioneModulo = NodoRadice.Attributes("DescrizioneModulo").Value
                                                ' These assignments rely on implicit conversion from
                                                ' the attribute text. Non-numeric values throw and
                                                ' abort the import before any row is created.
                                                TipoModuloDelTemplate = NodoRadice.Attributes("TipoModulo").Value
                                                PaginaWidth = NodoRadice.Attributes("PaginaWidth").Value
                                                PaginaHeight = NodoRadice.Attributes("PaginaHeight").Value
                                            Catch ex As Exception
                                                MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                                VersioneCompatibile = False
                                            End Try

                                            If VersioneCompatibile Then

                                                CompatibilitàDelModello = False
                                                ' The main test is plain equality between the
                                                ' template's type and the node's type. When it
                                                ' holds, no question is asked.
                                                If TipoModuloDelTemplate = TipoModuloDelNodoDellaStruttura Then
                                                    CompatibilitàDelModello = True
                                                ElseIf TipoModuloDelTemplate = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO And TipoModuloDelNodoDellaStruttura = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO Then
                                                    CompatibilitàDelModello = True
                                                ElseIf TipoModuloDelTemplate = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_POSTAZIONE And TipoModuloDelNodoDellaStruttura = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_POSTAZIONE Then
                                                    CompatibilitàDelModello = True
                                                ElseIf TipoModuloDelTemplate = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO And TipoModuloDelNodoDellaStruttura = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO Then
                                                    CompatibilitàDelModello = True
                                                End If

                                                ' Any other combination is imported only if the user
                                                ' answers Yes. Answering No creates nothing.
                                                If Not CompatibilitàDelModello Then
                                                    ' The two resource strings are joined with ". " into
                                                    ' a single Yes/No question.
                                                    Risposta = MsgBox(My.Resources.Il_tipo_di_modello_di_modulo_di_stampa_che_si_desidera_importare_non_è_completamente_compatibile_con_il_tipo_di_modulo_di_stampa_corrente & ". " & My.Resources.Si_desidera_procedere, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione)
                                                Else
                                                    Risposta = DialogResult.Yes
                                                End If

                                                ' A No answer leaves the flag set, so the read loop
                                                ' goes on and any later Modulo in the file is still
                                                ' offered.
                                                If Risposta = DialogResult.Yes Then

                                                    'Creazione del modulo di stampa prendendolo dal template

                                                    Descrizione = Guid.NewGuid.ToString
                                                    ' The create call returns no key. The new form
                                                    ' therefore gets a fresh GUID string as a temporary
                                                    ' description, unique enough for the query below to
                                                    ' find the row again. The template's real
                                                    ' description is written by the second call once the
                                                    ' SID is known.
                                                    SPs.SPModuloStampaCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, Descrizione, TipoModuloDelNodoDellaStruttura, PaginaWidth, PaginaHeight)
                                                    ' If the creation call reports an error, no lookup
                                                    ' connection is opened and nothing else is written
                                                    ' for this form.
                                                    If SPs.ErroreProcedura Then
                                                        MsgBox(My.Resources.Errore_durante_la_creazione_del_modulo_Il_sistema_ha_risposto_con_il_messaggio & ": " & SPs.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                                        VersioneCompatibile = False
                                                    Else
                                                        ' Stored procedure calls go through SPs; this
                                                        ' separate connection, built from the same server
                                                        ' and database, is used only for the lookup queries
                                                        ' below.
                                                        Connessione = New SqlConnection(SPs.StringaConnessione(NomeServer, NomeDatabase))

                                                        Try
                                                            ' If Open throws, the exception text is kept and
                                                            ' reported by the Else branch after the lookup
                                                            ' block. No query is attempted on the unopened
                                                            ' connection.
                                                            Connessione.Open()
                                                        Catch ex As Exception
                                                            ErroreTrovato = True
                                                            DescrizioneErrore = ex.Message
                                                        End Try

                                                        If Not ErroreTrovato Then
                                                            ' The check uses System.Version ordering, part by
                                                            ' part. For example, a database at 3.4.9 takes the
                                                            ' query without the organisation filter, while 3.5.0
                                                            ' and later take the filtered one.
                                                            If VersioneDatabase < New System.Version(3, 5, 0) Then  'Caso in cui il database non ha ancora le colonne SIDOrganizzazione in tutte le tabelle
                                                                CommandText = "Select SIDModuloStampa"
                                                                CommandText &= " from ModuliStampa"
                                                                CommandText &= " where DescrizioneModuloStampa = @DescrizioneModuloStampa"
                                                            Else
                                                                CommandText = "Select SIDModuloStampa"
                                                                CommandText &= " from ModuliStampa"
                                                                CommandText &= " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                CommandText &= "   and DescrizioneModuloStampa = @DescrizioneModuloStampa"
                                                            End If
                                                            Comando = New SqlCommand(CommandText, Connessione)
                                                            ' Both parameters are always added, and the pre-3.5
                                                            ' text simply does not reference @SIDOrganizzazione.
                                                            ' GUIDs are sent as strings and converted by SQL
                                                            ' Server when compared with the uniqueidentifier
                                                            ' columns.
                                                            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                                                            Comando.Parameters.AddWithValue("@DescrizioneModuloStampa", Descrizione)

                                                            Try
                                                                ' A query failure is kept in ErroreTrovato rather
                                                                ' than shown here. Its message appears in the Else
                                                                ' branch that follows the reader block.
                                                                Reader = Comando.ExecuteReader()
                                                            Catch ex As Exception
                                                                ErroreTrovato = True
                                                                DescrizioneErrore = ex.Message
                                                            End Try

                                                            If Not ErroreTrovato Then
                                                                With Reader
                                                                    ' No matching row means the form cannot be found by
                                                                    ' its temporary description. The import then stops
                                                                    ' with a message.
                                                                    If .HasRows Then
                                                                        .Read()
                                                                        ' Only the first row is read. GetGuid requires the
                                                                        ' selected column to be a uniqueidentifier.
                                                                        SIDModuloStampa = .GetGuid(0)
                                                                    Else
                                                                        MsgBox(My.Resources.È_stato_riscontrato_un_errore_durante_la_creazione_del_modulo_impossibile_trovare_il_modulo_appena_creato, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                                                        ' The form row created above is left under its
                                                                        ' temporary GUID description, because the rename
                                                                        ' call is never reached.
                                                                        VersioneCompatibile = False
                                                                    End If
                                                                    ' The reader must be closed before any other command
                                                                    ' runs on this connection. A SqlConnection allows
                                                                    ' only one open data reader unless MARS is enabled.
                                                                    .Close()
                                                                End With

                                                                ' No transaction spans these steps, so rows created
                                                                ' before a failure stay in the database.
                                                                If VersioneCompatibile Then

                                                                    ' This is the same procedure, but with the retrieved
                                                                    ' SID instead of GUID_NULLO, so it updates the row
                                                                    ' just created and replaces the temporary
                                                                    ' description. The form type always comes from the
                                                                    ' tree node, not from the template.
                                                                    SPs.SPModuloStampaCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDModuloStampa, DescrizioneModulo, TipoModuloDelNodoDellaStruttura, PaginaWidth, PaginaHeight)
                                                                    If SPs.ErroreProcedura Then
                                                                        MsgBox(My.Resources.Errore_durante_la_modifica_del_modulo_recuperato_Il_sistema_ha_risposto_con_il_messaggio & ": " & SPs.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                                                        ' A failed rename leaves the form under its
                                                                        ' temporary GUID description, and none of its pages
                                                                        ' are created.
                                                                        VersioneCompatibile = False
                                                                    Else

                                                                        ' Only children named Pagina (in any case) become
                                                                        ' pages, and other children are ignored. A failure
                                                                        ' inside one page clears the flag without leaving
                                                                        ' the For Each. Later pages and elements are then
                                                                        ' skipped by the flag checks.
                                                                        For Each Nodo In NodoRadice.ChildNodes
                                                                            ' Page names are matched case-insensitively, so
                                                                            ' Pagina, PAGINA and pagina all qualify.
                                                                            If UCase(Nodo.Name) = "PAGINA" Then

                                                                                Try
                                                                                    ' If an attribute is missing, Attributes returns
                                                                                    ' Nothing and reading Value throws. The message
                                                                                    ' shows the exception text and stops the import.
                                                                                    DescrizionePagina = Nodo.Attributes("DescrizionePagina").Value
                                                                                    UltimoOrdineZ = Nodo.Attributes("UltimoOrdineZ").Value
                                                                                Catch ex As Exception
                                                                                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                                                                    VersioneCompatibile = False
                                                                                End Try

                                                                                If VersioneCompatibile Then

                                                                                    'Creazione della pagina di stampa

                                                                                    Descrizione = Guid.NewGuid.ToString
                                                                                    ' Pages follow the same two-step pattern as the
                                                                                    ' form. Each is created with a GUID description,
                                                                                    ' looked up by that description within this form,
                                                                                    ' then renamed to the template's DescrizionePagina.
                                                                                    SPs.SPModuloStampaPaginaCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDModuloStampa, FunzioniRentador.GUID_NULLO, Descrizione)
                                                                                    If SPs.ErroreProcedura Then
                                                                                        MsgBox(My.Resources.Errore_durante_la_creazione_della_pagina_Il_sistema_ha_risposto_con_il_messaggio & ": " & SPs.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                                                                        VersioneCompatibile = False
                                                                                    Else


                                                                                        ' Both forms of the page query filter by the form
                                                                                        ' key. From 3.5.0 on, they also filter by
                                                                                        ' organisation, in the same way as the form lookup.
                                                                                        If VersioneDatabase < New System.Version(3, 5, 0) Then  'Caso in cui il database non ha ancora le colonne SIDOrganizzazione in tutte le tabelle
                                                                                            CommandText = "Select SIDPagina"
                                                                                            CommandText &= " from ModuliStampaPagine"
                                                                                            CommandText &= " where SIDModuloStampa = @SIDModuloStampa"
                                                                                            CommandText &= "   and DescrizionePagina = @DescrizionePagina"
                                                                                        Else
                                                                                            CommandText = "Select SIDPagina"
                                                                                            CommandText &= " from ModuliStampaPagine"
                                                                                            CommandText &= " where SIDOrganizzazione = @SIDOrganizzazione"
                                                                                            CommandText &= "   and SIDModuloStampa = @SIDModuloStampa"
                                                                                            CommandText &= "   and DescrizionePagina = @DescrizionePagina"
                                                                                        End If
                                                                                        Comando = New SqlCommand(CommandText, Connessione)
                                                                                        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                                                                                        Comando.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampa.ToString)
                                                                                        Comando.Parameters.AddWithValue("@DescrizionePagina", Descrizione)

                                                                                        Try
                                                                                            Reader = Comando.ExecuteReader()
                                                                                        Catch ex As Exception
                                                                                            ErroreTrovato = True
                                                                                            DescrizioneErrore = ex.Message
                                                                                        End Try

                                                                                        If Not ErroreTrovato Then
                                                                                            With Reader
                                                                                                If .HasRows Then
                                                                                                    .Read()
                                                                                                    SIDPagina = .GetGuid(0)
                                                                                                Else
                                                                                                    MsgBox(My.Resources.È_stato_riscontrato_un_errore_durante_la_creazione_della_pagina_impossibile_trovare_la_pagina_appena_creata, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                                                                                    ' The page row stays under its temporary
                                                                                                    ' description, and no elements are added to it.
                                                                                                    VersioneCompatibile = False
                                                                                                End If
                                                                                                .Close()
                                                                                            End With

                                                                                            If VersioneCompatibile Then

                                                                                                ' Renaming with the template's DescrizionePagina
                                                                                                ' replaces the temporary GUID text. If this call
                                                                                                ' fails, the page keeps its temporary description
                                                                                                ' and the import stops.
                                                                                                SPs.SPModuloStampaPaginaCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDModuloStampa, SIDPagina, DescrizionePagina)
                                                                                                If SPs.ErroreProcedura Then
                                                                                                    MsgBox(My.Resources.Errore_durante_la_modifica_della_pagina_recuperata_Il_sistema_ha_risposto_con_il_messaggio & ": " & SPs.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                                                                                    VersioneCompatibile = False
                                                                                                Else

                                                                                                    ' For Each over an XmlNode enumerates only its
                                                                                                    ' direct children. Elemento nodes nested deeper
                                                                                                    ' inside a page are not imported, although the
                                                                                                    ' counting pass included them in the total.
                                                                                                    For Each NodoCampi In Nodo
                                                                                                        If UCase(NodoCampi.Name) = "ELEMENTO" Then

                                                                                                            ' The counter is reset neither per page nor per
                                                                                                            ' Modulo, so the bar shows progress through the
                                                                                                            ' whole file.
                                                                                                            i += 1
                                                                                                            ' The running count can go past Maximum (see the
                                                                                                            ' halving above), or the bar may be Nothing. Setting
                                                                                                            ' Value out of range throws, and that error is
                                                                                                            ' swallowed so it never stops the import.
                                                                                                            Try
                                                                                                                ProgressBarCaricamentoDati_internal.Value = i
                                                                                                            Catch ex As Exception

                                                                                                            End Try

                                                                                                            ' If a child element is missing, Item returns
                                                                                                            ' Nothing and InnerText throws. Values out of range
                                                                                                            ' overflow the narrow types: a FontSize of "300"
                                                                                                            ' does not fit a Byte, and a CodiceElemento over
                                                                                                            ' 32767 does not fit Int16. In either case the whole
                                                                                                            ' import stops. Val reads a leading number and gives
                                                                                                            ' 0 for text that does not start with one.
                                                                                                            Try
                                                                                                                ' OrdineZ comes from an attribute of Elemento, while
                                                                                                                ' every other value comes from the text of a child
                                                                                                                ' element.
                                                                                                                OrdineZ = NodoCampi.Attributes("OrdineZ").Value
                                                                                                                ' Val returns a Double, which is then converted to
                                                                                                                ' the integer type with banker's rounding. For
                                                                                                                ' example, "12.5" gives 12, "13.5" gives 14, and
                                                                                                                ' "12abc" gives 12.
                                                                                                                CodiceElemento = Val(NodoCampi.Item("CodiceElemento").InnerText)
                                                                                                                ElementoTop = Val(NodoCampi.Item("ElementoTop").InnerText)
                                                                                                                ElementoLeft = Val(NodoCampi.Item("ElementoLeft").InnerText)
                                                                                                                ElementoWidth = Val(NodoCampi.Item("ElementoWidth").InnerText)
                                                                                                                ElementoHeight = Val(NodoCampi.Item("ElementoHeight").InnerText)
                                                                                                                ' Each flag is True only for the exact text "1".
                                                                                                                ' Values such as "true", "-1" or an empty element
                                                                                                                ' all read as False.
                                                                                                                If NodoCampi.Item("ResizableNS").InnerText = "1" Then
                                                                                                                    ResizableNS = True
                                                                                                                Else
                                                                                                                    ResizableNS = False
                                                                                                                End If
                                                                                                                If NodoCampi.Item("ResizableWE").InnerText = "1" Then
                                                                                                                    ResizableWE = True
                                                                                                                Else
                                                                                                                    ResizableWE = False
                                                                                                                End If
                                                                                                                ' ImageElemento holds two hex digits per byte, high
                                                                                                                ' digit first, so "FF10" gives bytes 255 and 16. An
                                                                                                                ' empty string gives an empty array. A character
                                                                                                                ' that is not a hex digit makes FromHex throw, which
                                                                                                                ' stops the import.
                                                                                                                ImageElemento = NodoCampi.Item("ImageElemento").InnerText
                                                                                                                Immagine = New MemoryStream
                                                                                                                ' Mid is 1-based, so l takes the values 1, 3, 5 and
                                                                                                                ' so on. Each step reads the high digit at l and the
                                                                                                                ' low digit at l + 1 and combines them as high × 16
                                                                                                                ' + low, so "A3" gives 10 × 16 + 3 = 163.
                                                                                                                For l = 1 To Len(ImageElemento) Step 2
                                                                                                                    Immagine.WriteByte((Uri.FromHex(Mid(ImageElemento, l, 1)) * 16) + Uri.FromHex(Mid(ImageElemento, l + 1, 1)))
                                                                                                                Next

                                                                                                                ' The font name and the format string are stored
                                                                                                                ' exactly as written in the template, with no
                                                                                                                ' checks.
                                                                                                                FontName = NodoCampi.Item("FontName").InnerText
                                                                                                                FontSize = Val(NodoCampi.Item("FontSize").InnerText)
                                                                                                                ' Val also accepts a sign and the &H prefix, so "-1"
                                                                                                                ' gives -1 and "&HFF" gives 255. The colour number
                                                                                                                ' is passed on as it is.
                                                                                                                ForeColorVal = Val(NodoCampi.Item("ForeColor").InnerText)
                                                                                                                If NodoCampi.Item("ForeColorTransparent").InnerText = "1" Then
                                                                                                                    ForeColorTransparent = True
                                                                                                                Else
                                                                                                                    ForeColorTransparent = False
                                                                                                                End If
                                                                                                                BackColorVal = Val(NodoCampi.Item("BackColor").InnerText)
                                                                                                                If NodoCampi.Item("BackColorTransparent").InnerText = "1" Then
                                                                                                                    BackColorTransparent = True
                                                                                                                Else
                                                                                                                    BackColorTransparent = False
                                                                                                                End If
                                                                                                                If NodoCampi.Item("FontBold").InnerText = "1" Then
                                                                                                                    FontBold = True
                                                                                                                Else
                                                                                                                    FontBold = False
                                                                                                                End If
                                                                                                                If NodoCampi.Item("FontItalic").InnerText = "1" Then
                                                                                                                    FontItalic = True
                                                                                                                Else
                                                                                                                    FontItalic = False
                                                                                                                End If
                                                                                                                If NodoCampi.Item("FontUnderline").InnerText = "1" Then
                                                                                                                    FontUnderline = True
                                                                                                                Else
                                                                                                                    FontUnderline = False
                                                                                                                End If
                                                                                                                ' The alignment codes are stored in Bytes, so 0 to
                                                                                                                ' 255 fit. A negative or larger number overflows and
                                                                                                                ' stops the import.
                                                                                                                FontHorizontalAlignment = Val(NodoCampi.Item("FontHorizontalAlignment").InnerText)
                                                                                                                FontVerticalAlignment = Val(NodoCampi.Item("FontVerticalAlignment").InnerText)
                                                                                                                FontFormatString = NodoCampi.Item("FontFormatString").InnerText
                                                                                                                ' RigheElemento has the same Byte range: 0 to 255
                                                                                                                ' fit, and anything else stops the import.
                                                                                                                RigheElemento = Val(NodoCampi.Item("RigheElemento").InnerText)
                                                                                                                If NodoCampi.Item("Border").InnerText = "1" Then
                                                                                                                    Border = True
                                                                                                                Else
                                                                                                                    Border = False
                                                                                                                End If


                                                                                                            Catch ex As Exception
                                                                                                                ' The message shows only the exception text, not
                                                                                                                ' which element or which field failed.
                                                                                                                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                                                                                                VersioneCompatibile = False
                                                                                                            End Try

                                                                                                            If VersioneCompatibile Then
                                                                                                                Dim NuovoElemento As LanleRix.ModuliStampa.OggettoGrafico

                                                                                                                ' Within this method, the object supplies only the
                                                                                                                ' element's name and its compatibility information.
                                                                                                                ' The database row is written by the stored
                                                                                                                ' procedure call further down, from the values read
                                                                                                                ' above.
                                                                                                                NuovoElemento = LanleRix.ModuliStampa.FunzioniDiStampa.CreaElementoStampa(VersioneDatabase, CodiceElemento)
                                                                                                                ' The element is initialised with the target node's
                                                                                                                ' form type, not the template's.
                                                                                                                NuovoElemento.InizializzaOggetto(VersioneDatabase, TipoModuloDelNodoDellaStruttura, "")
                                                                                                                ' Anything other than
                                                                                                                ' CompatibileConQualunqueTipoDiModulo is recorded,
                                                                                                                ' but the element is still created below. Only the
                                                                                                                ' final list tells the user.
                                                                                                                If NuovoElemento.CompatibilitàConModulo <> LanleRix.ModuliStampa.TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE Then
                                                                                                                    ElementiIncompatibiliTrovati = True
                                                                                                                    Try
                                                                                                                        ' SortedList.Add throws on a duplicate key, so each
                                                                                                                        ' element name is listed once, with the first reason
                                                                                                                        ' recorded. The exception is swallowed.
                                                                                                                        ListaElementiIncompatibili.Add(NuovoElemento.NomeElemento, NuovoElemento.DescrizioneCompatibilitàEstesa)
                                                                                                                    Catch ex As Exception

                                                                                                                    End Try
                                                                                                                End If

                                                                                                                ' A stored procedure failure for one element does
                                                                                                                ' not stop the import. The element is recorded with
                                                                                                                ' the error text and the loop moves on to the next
                                                                                                                ' element.
                                                                                                                SPs.SPModuloStampaPaginaCreaElemento(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDModuloStampa, SIDPagina, CodiceElemento, ElementoTop, ElementoLeft, ElementoWidth, ElementoHeight, ResizableNS, ResizableWE, Immagine.ToArray, FontName, FontSize, ForeColorVal, ForeColorTransparent, BackColorVal, BackColorTransparent, FontBold, FontItalic, FontUnderline, FontHorizontalAlignment, FontVerticalAlignment, FontFormatString, RigheElemento, Border)
                                                                                                                If SPs.ErroreProcedura Then
                                                                                                                    ' The list key is the element's name, not the
                                                                                                                    ' individual element. Two failing elements with the
                                                                                                                    ' same name collide, and the second one's Add
                                                                                                                    ' throws.
                                                                                                                    NomeNuovoElemento = NuovoElemento.NomeElemento
                                                                                                                    Try
                                                                                                                        ' If the name is already in the list (for example as
                                                                                                                        ' incompatible), Add throws. The error is then shown
                                                                                                                        ' in a message box instead of being listed.
                                                                                                                        ListaElementiIncompatibili.Add(NomeNuovoElemento, SPs.DescrizioneErrore)
                                                                                                                        ' The flag is raised only after a successful Add. A
                                                                                                                        ' failure reported only by a message box does not
                                                                                                                        ' cause the final list to be shown.
                                                                                                                        ElementiIncompatibiliTrovati = True
                                                                                                                    Catch ex As Exception
                                                                                                                        ' This message box shows the text of the exception
                                                                                                                        ' thrown by Add, not the stored procedure error.
                                                                                                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                                                                                                    End Try

                                                                                                                End If


                                                                                                            End If

                                                                                                        End If
                                                                                                    Next
                                                                                                End If
                                                                                            End If

                                                                                        Else
                                                                                            ' This branch covers a page lookup query that threw.
                                                                                            ' The exception text from ExecuteReader is appended
                                                                                            ' to the page-creation message.
                                                                                            MsgBox(My.Resources.Errore_durante_la_creazione_della_pagina_Il_sistema_ha_risposto_con_il_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                                                                            VersioneCompatibile = False
                                                                                        End If
                                                                                    End If

                                                                                End If
                                                                            End If
                                                                        Next
                                                                    End If

                                                                End If

                                                            Else
                                                                ' Reached when the form lookup query itself throws.
                                                                ' No page is created for this form.
                                                                MsgBox(My.Resources.Errore_durante_la_creazione_del_modulo_Il_sistema_ha_risposto_con_il_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                                                VersioneCompatibile = False
                                                            End If
                                                        Else
                                                            ' This branch is reached when the connection could
                                                            ' not be opened; DescrizioneErrore holds the
                                                            ' exception text.
                                                            MsgBox(My.Resources.Errore_durante_la_creazione_del_modulo_Il_sistema_ha_risposto_con_il_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                                            VersioneCompatibile = False
                                                        End If
                                                        ' Close runs whether or not Open succeeded. Closing
                                                        ' a SqlConnection that never opened has no effect.
                                                        Connessione.Close()
                                                    End If

                                                    ' The list holds both incompatibility notes and
                                                    ' stored procedure errors, keyed by element name.
                                                    If ElementiIncompatibiliTrovati Then
                                                        Dim FormIncompatibili As New LanleRix.ModuliStampa.FormListaElementiStampaNonCompatibili()
                                                        FormIncompatibili.ShowDialogConDati(ListaElementiIncompatibili)
                                                    ElseIf VersioneCompatibile Then
                                                        ' Success is reported only when nothing stopped the
                                                        ' import and no element was listed.
                                                        MsgBox(My.Resources.Il_modulo_di_stampa_è_stato_importato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                                                    End If

                                                End If
                                            End If
                                        End If

                                    End If
                                Loop
                                FileXml.Close()
                            End If

                        Case Else
                            ' Any extension other than LXT is rejected with a message, and the
                            ' stream is then closed unread.
                            MsgBox(My.Resources.Impossibile_caricare_le_informazioni_Il_tipo_di_file_non_è_supportato, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Select
                    ' For LXT files this closes the second stream; otherwise it closes the first
                    ' one.
                    StreamFile.Close()
                End If
            End If
        End If

        ' This runs on every path, including Cancel, so the bar is hidden and the cursor restored
        ' even when no hourglass was shown.
        If Not ProgressBarCaricamentoDati_internal Is Nothing Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If
        RaiseEvent MostraCursoreDefault()

    End Sub

#End Region

#Region "Eventi"

    ''' <summary>
    ''' Delegate signatures for the control's events. Within the import method above, only the two
    ''' cursor events are raised.
    ''' </summary>
    Public Delegate Sub AttivazioneDatabaseCompletataEventHandler()
    ''' <summary>
    ''' Signature of the event raised after an LXT file is accepted and before the counting pass,
    ''' when the wait cursor is wanted.
    ''' </summary>
    Public Delegate Sub MostraCursoreClessidraEventHandler()
    ''' <summary>
    ''' Signature of the event raised as the import method's last step on every path, including
    ''' cancel and errors, when the normal cursor is wanted.
    ''' </summary>
    Public Delegate Sub MostraCursoreDefaultEventHandler()
    ''' <summary>
    ''' Carries the server name, the database name and a Short connection timeout.
    ''' </summary>
    Public Delegate Sub RichiestaElencoTemplateMailEventHandler(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short)
    ''' <summary>
    ''' The hardware and workstation approval requests share one parameter list: a connector GUID,
    ''' the server and database with a Short timeout, the connector's server name, a count query and
    ''' a list query passed as SQL text, and a window title.
    ''' </summary>
    Public Delegate Sub RichiestaListaApprovazioneOggettiHardwareEventHandler(ByVal GUIDConnettore As Guid, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut_internal As Short, ByVal NomeServerConnettore As String, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String)
    Public Delegate Sub RichiestaListaApprovazionePostazioniEventHandler(ByVal GUIDConnettore As Guid, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut_internal As Short, ByVal NomeServerConnettore As String, ByVal StringaCountSQL As String, ByVal StringaQuerySQL As String, ByVal TitoloFinestra As String)

#End Region

End Class
