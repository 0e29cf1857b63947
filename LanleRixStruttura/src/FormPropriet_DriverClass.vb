' A modal properties dialog for a single hardware driver class. ShowDialogConDati reads the
' class's stored image and description from HardwareDriverClasses, shows the form, and returns
' True only if the user saved successfully. ButtonSfoglia_Click accepts only a 16x16 picture.
' ButtonOK_Click saves that picture as BMP bytes, together with the description, through the SP
' wrapper, using the server, database and timeout that ShowDialogConDati stored in fields.
' SwValoriModificati is set by picture or text changes and checked in FormClosing, so the user is
' warned before edits are discarded.
Imports System.Data.SqlClient
Imports System.IO
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware

Public Class FormProprietàDriverClass
    Dim NodoPadre As TreeNode
    Dim NomeServer As String
    Dim NomeDataBase As String
    Dim ConnectionTimeOut As Short
    Dim VersioneDataBase As Version
    Dim DriverClassInterno As String
    Dim DescrizioneDriverClassInterno As String
    Dim TipoIcona As Integer
    ''' <summary>
    ''' Reused on every OK click, so SetLength(0) empties it before each save to stop old bytes
    ''' trailing the new bitmap.
    ''' </summary>
    Dim ImmagineArray As New MemoryStream
    Dim Icone As New Icone
    ''' <summary>
    ''' Stays False unless a save succeeds in ButtonOK_Click; ShowDialogConDati returns it once
    ''' ShowDialog unblocks.
    ''' </summary>
    Dim ValoreRitorno As Boolean = False
    Dim SwValoriModificati As Boolean = False
    ''' <summary>
    ''' The key is upper-cased so it matches the upper(DriverClass) lookup and is the same key used
    ''' when saving. On return, DescrizioneDriverClass holds the description read from the database,
    ''' or the text saved on OK, or else the value passed in.
    ''' </summary>
    Public Overloads Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, _
                                        ByVal Versione As Version, _
                                        ByVal Nodo As TreeNode, ByVal DriverClass As String, _
                                        ByRef DescrizioneDriverClass As String) As Boolean
        'Variabili locali
        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Sql As String = ""
        Dim Rs As SqlDataReader
        Dim ErrConn As Boolean
        Dim ImmagineByte() As Byte

        Dim StreamDaByteArray As New MemoryStream

        'Salvataggio valori locali
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = Versione
        'Routine
        Dim Sp As New SP(ConnectionTimeOut)
        NodoPadre = Nodo
        DriverClassInterno = UCase(DriverClass)
        DescrizioneDriverClassInterno = DescrizioneDriverClass
        ' Tag is read late-bound; a TipoIcona of 0 marks a class not yet stored, so no database
        ' read happens and the textbox shows the new-class caption.
        TipoIcona = CInt(Nodo.Tag.TipoIcona)
        If TipoIcona <> 0 Then
            ' aggiornamento dati al caricamento della tabella
            TextBoxDescrizioneDriverClass.Text = Nodo.Text
            Cn = New SqlConnection(Sp.StringaConnessione(Server, DataBase))
            Try
                Cn.Open()
            Catch ex As Exception
                ErrConn = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not ErrConn Then
                Sql = "Select TipoIcona, DescrizioneDriverClass"
                Sql = Sql & " from HardwareDriverClasses"
                Sql = Sql & " where upper(DriverClass) = @DriverClass"
                Cmd = New SqlCommand(Sql, Cn)
                ' Both sides are upper-cased, so the match ignores case.
                Cmd.Parameters.AddWithValue("@DriverClass", If(DriverClassInterno, ""))
                Try
                    Rs = Cmd.ExecuteReader
                Catch ex As Exception
                    ErrConn = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If Not ErrConn Then
                    With Rs
                        ' Only the first matching row is read; with no row, the button keeps its
                        ' designer image.
                        If .HasRows Then
                            .Read()
                            Try
                                ' A NULL or non-binary value fails the cast here and is caught, so
                                ' the textbox shows the read-error text instead of a message box.
                                ImmagineByte = .GetValue(0)
                                DescrizioneDriverClassInterno = Trim(.GetString(1))
                            Catch EX As Exception
                                ErrConn = True
                            End Try
                            If Not ErrConn Then
                                StreamDaByteArray.Write(ImmagineByte, 0, ImmagineByte.Length)
                                ' Rewound so Image.FromStream reads from the first byte; the
                                ' stream is left open because GDI+ needs its source stream for as
                                ' long as the image lives.
                                StreamDaByteArray.Position = 0
                                Try
                                    ButtonSfoglia.Image = Image.FromStream(StreamDaByteArray)
                                Catch ex As Exception
                                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End Try
                                TextBoxDescrizioneDriverClass.Text = DescrizioneDriverClassInterno
                            Else
                                TextBoxDescrizioneDriverClass.Text = My.Resources.ERRORE_LETTURA
                            End If
                        Else
                            'nessuna immagine inserita ancora
                        End If
                        ' The reader is closed before the connection.
                        .Close()
                    End With
                End If
                Cn.Close()
            End If
        Else
            TextBoxDescrizioneDriverClass.Text = My.Resources.Nuova_driver_class
        End If
        ' Setting the textbox above raised TextChanged and set the flag, so it is cleared here to
        ' avoid a false unsaved-changes prompt.
        SwValoriModificati = False
        ' Blocks until the form closes; ButtonOK_Click updates the fields read on the next lines.
        Me.ShowDialog()
        DescrizioneDriverClass = DescrizioneDriverClassInterno
        Return ValoreRitorno
    End Function

    Private Sub FormProprietàDriverClass_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SwValoriModificati Then
            ' Answering No cancels the close; Yes closes with ValoreRitorno unchanged, so the
            ' caller sees False unless a save already succeeded.
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The tab order runs: browse button, description, help, OK, cancel.
    ''' </summary>
    Private Sub FormProprietàTipoHardware_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim I As Integer
        GlobalizzaControlli()
        LabelDescrizioneTipo.BackColor = System.Drawing.SystemColors.Control
        I = 0
        ButtonSfoglia.TabIndex = I
        I += 1
        TextBoxDescrizioneDriverClass.TabIndex = I
        I += 1
        ButtonHelp.TabIndex = I
        I += 1
        ButtonOK.TabIndex = I
        I += 1
        ButtonAnnulla.TabIndex = I
    End Sub

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Proprietà_driver_class
        LabelDescrizioneTipo.Text = My.Resources.Descrizione_classe
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno = False
        Me.Close()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim sp As New SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        ' A new class with no picture chosen has nothing to store, so the save is refused and the
        ' form stays open.
        If ButtonSfoglia.Image Is Nothing Then
            MsgBox(My.Resources.Formato_immagine_non_valido_Caricare_una_immagine_16x16, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If
        ImmagineArray.SetLength(0)
        ' Always stored as BMP, whatever format the file was loaded from.
        ButtonSfoglia.Image.Save(ImmagineArray, System.Drawing.Imaging.ImageFormat.Bmp)
        Dim DescrizioneDaSalvare As String = TextBoxDescrizioneDriverClass.Text

        sp.SPHardwareDriverClassCreaOModifica(NomeServer, NomeDataBase, False, DriverClassInterno, ImmagineArray.ToArray, DescrizioneDaSalvare)

        ' The flag is cleared before Close so FormClosing does not ask about discarding changes
        ' that were just saved.
        If Not sp.ErroreProcedura Then
            TipoIcona = Icone.CodiceIconaDinamicaDriverClass(NomeServer, NomeDataBase, DriverClassInterno)
            DescrizioneDriverClassInterno = Trim(TextBoxDescrizioneDriverClass.Text)
            SwValoriModificati = False
            ValoreRitorno = True
            Me.Close()
        Else
            MsgBox(sp.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ' On failure the form stays open for another try; IndexOfKey gives -1 if that key is
            ' absent from the list.
            TipoIcona = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ICONA_IGNOTO_VIETATO)
        End If
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click
        Dim H As New Help35
        Dim Mc As New LanleRix.ModuliComuni.ModuliComuni(30)

        Mc.ShowHelp(Me, H.HelpFile, HelpNavigator.Topic, H.TPStrumentiClassiDriver)
    End Sub

    Private Sub ButtonSfoglia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfoglia.Click
        Dim FileBrowser As OpenFileDialog
        Dim Immagine As Image
        Dim PathImmaginiIcone As String

        FileBrowser = New OpenFileDialog()
        FileBrowser.DefaultExt = "bmp"

        FileBrowser.Filter = My.Resources.File_di_tipo_immagine & " (*.BMP; *.PNG; *.JPG)|*.BMP; *.PNG; *.JPG|" & _
                             My.Resources.Tutti_i_file & " (*.*)|*.*"
        FileBrowser.FilterIndex = 1
        FileBrowser.RestoreDirectory = True

        ' Used as the starting folder only when it exists; otherwise the dialog opens in its
        ' default location.
        PathImmaginiIcone = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles).ToString & "\GarbeVo\LanleRix\Images"

        If Directory.Exists(PathImmaginiIcone) Then
            FileBrowser.InitialDirectory = PathImmaginiIcone
        End If

        If FileBrowser.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                Immagine = Image.FromFile(FileBrowser.FileName)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Exit Sub
            End Try
            ' For example, a 32x32 or 16x24 file is rejected and disposed, and the button keeps
            ' its previous picture.
            If Immagine.Height <> 16 Or Immagine.Width <> 16 Then
                MsgBox(My.Resources.Formato_immagine_non_valido_Caricare_una_immagine_16x16, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                Immagine.Dispose()
            Else
                SwValoriModificati = True
                ButtonSfoglia.Image = Immagine
            End If
        End If
    End Sub

    Private Sub TextBoxDescrizioneDriverClass_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDescrizioneDriverClass.TextChanged
        ' This also fires on programmatic assignments, which is why ShowDialogConDati resets the
        ' flag after loading.
        SwValoriModificati = True
    End Sub
End Class
