' Shows and edits one file extension's record in the EstensioniFile table: its 16x16 icon, its
' text and its notes. The caller opens the dialog through ShowDialogConDati, which stores the
' connection parameters in fields, reads the row for the upper-cased extension and fills the
' controls before showing the form modally. ButtonSfoglia is both the icon picker and its preview,
' because its Image holds the chosen picture. ButtonOK_Click saves that picture as BMP bytes and
' passes it, with the extension stripped of leading dots, to SPEstensioneFileCreaOModifica.
' TipoIcona is shared state: it is set on entry from the node tag, overwritten by OK or Annulla,
' and returned to the caller after the dialog closes.
Option Explicit On

Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports System.Drawing.Imaging
Imports HRobot = LanleRix.StoredProcedures.Help35
Imports System.Data.SqlClient
Imports LanleRix.IconeHardware
Public Class FormProprietàEstensioneFile

#Region " Dichiarazioni"

    ''' <summary>
    ''' Holds the tree node passed to ShowDialogConDati; the node's Tag supplies TipoNodo, TipoIcona
    ''' and EstensioneFile.
    ''' </summary>
    Private NodoPadre As TreeNode
    ''' <summary>
    ''' These three connection fields are set only in ShowDialogConDati and reused by ButtonOK_Click
    ''' and CercaEstensione, so that method must run before either of them.
    ''' </summary>
    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short
    Private VersioneDataBase As Version

    'Dichiarazione e inizializzazione variabili 
    Private EstensioneFile As String = ""
    ''' <summary>
    ''' Upper-cased on entry, replaced by the trimmed database value when the read succeeds, then by
    ''' the textbox text on OK; handed back to the caller through the ByRef argument.
    ''' </summary>
    Private NoteEstensione As String = ""
    ''' <summary>
    ''' Icon index returned by ShowDialogConDati, starting from the node tag's value.
    ''' </summary>
    Private TipoIcona As Integer

    'Array che conterrà le immagini delle icone 
    Private ImmagineArray As New System.IO.MemoryStream

    ''' <summary>
    ''' Supplies ImageListDinamica, the icon key constants and the icon lookup by extension.
    ''' </summary>
    Private Icone As New LanleRix.IconeHardware.Icone

#End Region

    ''' <summary>
    ''' Fills the form from the database, shows it modally, then returns the final extension through
    ''' Estensione and the icon index as the return value. Nodo.Tag is accessed late-bound, so a Tag
    ''' without TipoNodo, TipoIcona or EstensioneFile fails at run time.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal Nodo As TreeNode, ByRef Estensione As String) As Integer

        'Dichiarazione variabili dati Connessione
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim ConnessioneFallita As Boolean
        Dim StringaSQL As String
        Dim TipodelNodo As TipoNodoAlberoStruttura

        Dim MemoryStreamIcona As New System.IO.MemoryStream

#Region " Operazioni preliminari da eseguire prima del caricamento della form"

        'Salvataggio parametri
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut

        'Determino il tipo del nodo
        TipodelNodo = CType(Nodo.Tag.TipoNodo, TipoNodoAlberoStruttura)

        ' Only an EstensioneFile node lets the user edit the extension. A disabled textbox also
        ' makes ButtonOK_Click skip the overwrite check. Other node types keep the designer's
        ' Enabled value.
        Select Case TipodelNodo
            Case TipoNodoAlberoStruttura.EstensioneFile

                Me.TextBoxEstensioneFile.Enabled = True

            Case TipoNodoAlberoStruttura.TipoDispositivo

                Me.TextBoxEstensioneFile.Enabled = False
        End Select

        'Dichiarazioni o inizializzazione variabili ***************************************************************
        Dim CP1 As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        NodoPadre = Nodo
        ' Upper-casing matches the query's upper(EstensioneFile) = @EstensioneFile, so "bmp"
        ' passed in finds a row stored as "Bmp".
        EstensioneFile = UCase(Estensione)
        TipoIcona = CType(Nodo.Tag.TipoIcona, Integer)
        '*********************************************************************************************************

#End Region

        ' An Integer compared with Nothing is compared with 0, so an icon index of 0 takes the
        ' Else branch and clears both textboxes without querying the database.
        If Not (TipoIcona = Nothing) Then

            ' Set before connecting so the textbox still shows the tag's value if the connection
            ' or the query fails.
            Me.TextBoxEstensioneFile.Text = CStr(Nodo.Tag.EstensioneFile)

            'Apro la connessione
            Connessione = New SqlClient.SqlConnection(CP1.StringaConnessione(Server, DataBase))
            ' Connection and query errors are only recorded in the flag, which skips the later
            ' steps; the dialog still opens.
            Try
                Connessione.Open()
            Catch ex As Exception
                ConnessioneFallita = True
                Dim messaggio As String = ex.Message
            End Try

            If Not ConnessioneFallita Then

                StringaSQL = "Select Icona, EstensioneFile, NoteEstensione"
                StringaSQL += " from EstensioniFile"
                StringaSQL += " where upper(EstensioneFile) = @EstensioneFile"

                Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@EstensioneFile", EstensioneFile)
                Try
                    Reader = Comando.ExecuteReader
                Catch ex As Exception
                    Dim messaggio As String = ex.Message
                    ConnessioneFallita = True
                End Try

                If Not ConnessioneFallita Then

                    With Reader

                        Dim BBIcona As Byte()

                        ' Only the first matching row is read. With no match, the controls keep
                        ' the tag's text and ButtonSfoglia keeps its current image.
                        If .HasRows Then
                            .Read()

                            ' A null Icona makes the cast fail and a null text column makes
                            ' GetString throw, so null data lands here and both textboxes show the
                            ' read-error text.
                            Try
                                BBIcona = CType(.GetValue(0), Byte())
                                EstensioneFile = Trim(.GetString(1))
                                NoteEstensione = Trim(.GetString(2))
                            Catch ex As Exception
                                Dim messaggio As String = ex.Message
                                ConnessioneFallita = True
                            End Try

                            If Not ConnessioneFallita Then
                                ' The stream is rewound because Image.FromStream reads from the
                                ' current position. GDI+ needs the stream to stay open while the
                                ' image lives.
                                MemoryStreamIcona.Write(BBIcona, 0, BBIcona.Length)
                                MemoryStreamIcona.Position = 0
                                Me.ButtonSfoglia.Image = Image.FromStream(MemoryStreamIcona)
                                Me.TextBoxEstensioneFile.Text = EstensioneFile
                                Me.TextBoxNoteEstensione.Text = NoteEstensione
                            Else
                                Me.TextBoxEstensioneFile.Text = My.Resources.ERRORE_LETTURA
                                Me.TextBoxNoteEstensione.Text = My.Resources.ERRORE_LETTURA
                            End If
                        End If

                        .Close()
                    End With
                End If

                'Chiudo la connessione
                Connessione.Close()
            End If
        Else
            Me.TextBoxEstensioneFile.Text = ""
            Me.TextBoxNoteEstensione.Text = ""
        End If

        'Visualizzo la finestra di dialogo
        Me.ShowDialog()

        ' Runs after the modal dialog returns. Closing with the title-bar button runs neither OK
        ' nor Annulla, so TipoIcona keeps the tag's value and EstensioneFile keeps the loaded one.
        Estensione = EstensioneFile
        ShowDialogConDati = TipoIcona

    End Function

    ''' <summary>
    ''' Localizes the captions, then sets the tab order 0 to 4 explicitly. TextBoxNoteEstensione
    ''' gets no index here, so it keeps the designer's value.
    ''' </summary>
    Private Sub FormProprietàTipoHardware_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Globalizzo l'intera Form
        GlobalizzaControlli()

        Me.LabelEstensione.BackColor = SystemColors.Control
        Me.LabelNote.BackColor = SystemColors.Control

        'Assegnazione Ordine Tabulazione
        Dim I As Integer = 0

        Me.ButtonSfoglia.TabIndex = I
        I += 1
        Me.TextBoxEstensioneFile.TabIndex = I
        I += 1
        Me.ButtonHelp.TabIndex = I
        I += 1
        Me.ButtonOK.TabIndex = I
        I += 1
        Me.ButtonAnnulla.TabIndex = I

    End Sub

    ''' <summary>
    ''' Sets captions from My.Resources; ButtonSfoglia and ButtonHelp get no text here.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Proprietà_estensione_file

        Me.LabelEstensione.Text = My.Resources.Estensione
        Me.LabelNote.Text = My.Resources.Note

        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        ' IndexOfKey gives -1 if the generic-document key is not in the image list, and that -1 is
        ' what the caller then receives.
        TipoIcona = Icone.ImageListDinamica.Images.IndexOfKey(Icone.DOCUMENTO_GENERICO)
        Me.Close()

    End Sub

    ''' <summary>
    ''' Validates the input, serializes the icon, normalizes the extension, confirms any overwrite,
    ''' saves, then looks up the new icon index and closes. The form stays open after any validation
    ''' failure or save error.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click


        Dim CP1 = New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        Dim Estensione As String = ""
        Dim Risposta As Windows.Forms.DialogResult
        Dim TipoIconaEstensione As Integer

        'Se l'utente non ha specificato l'estensione allora esce
        If Not Trim(Me.TextBoxEstensioneFile.Text) = "" Then

            'Leggo la versione database ridotta
            VersioneDataBase = CP1.VersioneRidottaDatabase(NomeServer, NomeDataBase)

            'Trasferisco 
            If Me.ButtonSfoglia.Image Is Nothing Then
                MsgBox(My.Resources.Formato_immagine_non_valido_Caricare_una_immagine_16x16, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                Exit Sub
            End If
            ImmagineArray.SetLength(0)
            ' Always stored as BMP, even when the file loaded was PNG or JPG.
            Me.ButtonSfoglia.Image.Save(ImmagineArray, ImageFormat.Bmp)

            EstensioneFile = Trim(UCase(Me.TextBoxEstensioneFile.Text))
            NoteEstensione = Me.TextBoxNoteEstensione.Text

            'Estrapolo l'estensione vera e propria*********************************************************************
            For I As Integer = 1 To Len(EstensioneFile)
                If Mid(EstensioneFile, I, 1) = "." Then
                    Continue For
                Else
                    Estensione = Mid(EstensioneFile, I, Len(EstensioneFile) + 1 - I)
                    Exit For
                End If
            Next I
            '*********************************************************************************************************

            'Cerco se esiste l'estensione da modificare**************************************************************
            If Me.TextBoxEstensioneFile.Enabled = True Then

                If CercaEstensione(Estensione) Then
                    ' Answering No leaves the form open with nothing saved.
                    Risposta = MsgBox(My.Resources.L_estensione_esiste_già_Vuoi_sovrascriverla, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
                Else
                    Risposta = Windows.Forms.DialogResult.Yes
                End If
            Else
                Risposta = Windows.Forms.DialogResult.Yes
            End If

            If Risposta = Windows.Forms.DialogResult.Yes Then

                'Creo o modifico l'estensione*****************************************************************************
                CP1.SPEstensioneFileCreaOModifica(NomeServer, NomeDataBase, False, Estensione, ImmagineArray.ToArray, NoteEstensione)

                If CP1.ErroreProcedura = False Then

                    ' The index is looked up again by extension, so the caller receives the icon
                    ' index for the record just saved.
                    TipoIconaEstensione = Icone.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, Estensione)

                    TipoIcona = TipoIconaEstensione

                    Me.Close()
                Else
                    MsgBox(CP1.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    ' The form stays open, and a later Annulla or a successful OK replaces this
                    ' forbidden-document index.
                    TipoIcona = Icone.ImageListDinamica.Images.IndexOfKey(Icone.DOCUMENTO_VIETATO)
                End If
            End If
        Else
            MsgBox(My.Resources.Inserire_una_estensione_di_file_valida, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Counts rows whose upper-cased extension equals the argument as given, so the caller must
    ''' pass it upper-cased, as ButtonOK_Click does. Errors show a message and return False, which
    ''' ButtonOK_Click treats as "not found", so the record is then written without a prompt.
    ''' </summary>
    Public Function CercaEstensione(ByVal EstensioneFile As String) As Boolean
        CercaEstensione = False
        'Dichiarazione variabili dati Connessione
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim StringaSQL As String = ""
        Dim ConnessioneFallita As Boolean = False

        Dim Spool As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        'Apro la connessione
        Connessione = New SqlClient.SqlConnection(Spool.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ConnessioneFallita = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If ConnessioneFallita = False Then

            StringaSQL = "Select count(*)"
            StringaSQL += " from EstensioniFile"
            StringaSQL += " where upper(EstensioneFile) = @EstensioneFile"

            Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@EstensioneFile", EstensioneFile)
            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                ConnessioneFallita = True
            End Try

            If ConnessioneFallita = False Then

                With Reader

                    If .HasRows Then
                        .Read()

                        ' count(*) always yields exactly one row, and SQL int maps to GetInt32.
                        If .GetInt32(0) > 0 Then
                            CercaEstensione = True
                        End If
                    End If

                    .Close()
                End With
            End If

            'Chiudo la connessione
            Connessione.Close()
        End If

    End Function

    ''' <summary>
    ''' Opens the TPStrumentiEstensioni topic of the help file named by HRobot, anchored to this
    ''' form.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        'Apro l'help***************************************************************************** 
        Dim Help As New HRobot
        With New LanleRix.ModuliComuni.ModuliComuni(30)
            .ShowHelp(CType(Me, Control), Help.HelpFile, HelpNavigator.Topic, Help.TPStrumentiEstensioni)
        End With

        '***************************************************************************************
    End Sub

    Private Sub ButtonSfoglia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfoglia.Click

        Dim OpenFileDialogSfogliaImmagine As OpenFileDialog = New OpenFileDialog
        Dim ImmagineDaCaricare As Image
        Dim PercorsodelProgramma As String
        Dim ChiaviUtilizzate As New ChiaviRegistro()

        'Dichiarazione Prororieàgine da caricare a 16x16*************************************************************************************************************
        OpenFileDialogSfogliaImmagine.DefaultExt = "bmp"

        OpenFileDialogSfogliaImmagine.Filter = My.Resources.File_di_tipo_immagine & " (*.BMP; *.PNG; *.JPG)|*.BMP; *.PNG; *.JPG|" & My.Resources.Tutti_i_file & " (*.*)|*.*"

        OpenFileDialogSfogliaImmagine.FilterIndex = 1
        ' " (x86)" is appended to whatever path GetFolderPath returns. The folder is used as the
        ' start only if it exists; otherwise the dialog picks its own.
        If ChiaviUtilizzate.WoW64() Then
            PercorsodelProgramma = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles).ToString & " (x86)\GarbeVo\LanleRix\Images"
        Else
            PercorsodelProgramma = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles).ToString & "\GarbeVo\LanleRix\Images"
        End If

        If System.IO.Directory.Exists(PercorsodelProgramma) Then
            OpenFileDialogSfogliaImmagine.InitialDirectory = PercorsodelProgramma
        End If

        OpenFileDialogSfogliaImmagine.RestoreDirectory = True

        If OpenFileDialogSfogliaImmagine.ShowDialog = Windows.Forms.DialogResult.OK Then

            Try
                ' A file that is not a valid image throws here; the message is shown and the
                ' current icon is kept.
                ImmagineDaCaricare = Image.FromFile(OpenFileDialogSfogliaImmagine.FileName)
            Catch EccezioneImmagine As Exception
                MsgBox(My.Resources.Formato_immagine_non_valido_Caricare_una_immagine_16x16, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                Exit Sub
            End Try

            ' Only exactly 16x16 is accepted. A 32x32 or 16x32 image is disposed and rejected, and
            ' the previous button image stays.
            If Not ImmagineDaCaricare.Height = 16 Or Not ImmagineDaCaricare.Width = 16 Then
                ImmagineDaCaricare.Dispose()
                MsgBox(My.Resources.Formato_immagine_non_valido_Caricare_una_immagine_16x16, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Else
                Me.ButtonSfoglia.Image = ImmagineDaCaricare
            End If

        End If

    End Sub

End Class
