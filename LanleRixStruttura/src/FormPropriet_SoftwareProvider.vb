' A modal dialog that shows and edits one software provider's 16x16 icon and description. The
' caller uses ShowDialogConDati, which stores the connection details and the tree node and, when
' the node's tag carries a nonzero icon type, reads the current icon and description from
' HardwareSoftwareProviders before showing the form. Picking an image or typing in the description
' sets a modified flag, which FormClosing checks to ask before discarding edits. ButtonOK_Click
' saves the image as BMP bytes plus the description through the stored procedure wrapper, then
' closes with a True result; Annulla closes with False.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports System.IO

Public Class FormProprietàSoftwareProvider
    Private NodoPadre As TreeNode
    Private NomeServerInterno As String = ""
    Private NomeDataBaseInterno As String = ""
    Private ConnectionTimeOutInterno As Short
    Private VersioneDataBaseInterno As Version
    Private SoftwareProviderInterno As String = ""
    Private DescrizioneSoftwareProviderInterno As String = ""
    Private TipoIcona As Integer
    ''' <summary>
    ''' Reused across OK clicks; it is emptied before each save so bytes from an earlier failed
    ''' attempt do not stay at its end.
    ''' </summary>
    Private ImmagineArray As New MemoryStream
    Private Icone As New Icone
    ''' <summary>
    ''' Returned by ShowDialogConDati; it turns True only after a successful save, so closing with
    ''' Annulla or the window's close box gives False.
    ''' </summary>
    Private ValoreRitorno As Boolean = False
    ''' <summary>
    ''' Dirty flag read by FormClosing; set by text changes and accepted images, cleared before
    ''' showing the form and after a successful save.
    ''' </summary>
    Private SwValoriModificati As Boolean = False

    ''' <summary>
    ''' The ByRef description is overwritten on return with the internal copy, which is the caller's
    ''' value at entry unless OK saved, then the trimmed text box content; the value read from the
    ''' database only fills the text box.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, _
                                      ByVal ConnTimeOut As Short, ByVal Versione As Version, _
                                      ByVal Nodo As TreeNode, ByVal SoftwareProvider As String, _
                                      ByRef DescrizioneSoftwareProvider As String) As Boolean
        'Dato il nome DNS/IP del server, il database e il nodo, visualizza la form con i dati attuali.

        Dim MyConnection As SqlClient.SqlConnection
        Dim MyCommand As SqlClient.SqlCommand
        Dim Sql As String = ""
        Dim Reader As SqlClient.SqlDataReader
        Dim Errore As Boolean
        Dim DatiBlob() As Byte
        Dim MemStream As New MemoryStream
        Dim SP As LanleRix.StoredProcedures.SP

        NomeServerInterno = Server
        NomeDataBaseInterno = DataBase
        ConnectionTimeOutInterno = ConnTimeOut
        VersioneDataBaseInterno = Versione

        ' This instance gets only the timeout and is used here just to build the connection
        ' string.
        SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOutInterno)

        NodoPadre = Nodo
        ' Uppercased because it is the key passed to the save procedure; the lookup query
        ' uppercases both sides, so case does not affect reading.
        SoftwareProviderInterno = UCase(SoftwareProvider)
        DescrizioneSoftwareProviderInterno = DescrizioneSoftwareProvider

        'Recupera il tipo icona già memorizzata nel nodo, che sarà selezionato se premerà Annulla.
        TipoIcona = Nodo.Tag.TipoIcona

        ' Zero icon type means a new provider: no database read, and the text box gets the
        ' new-provider caption.
        If TipoIcona <> 0 Then
            ' Node text is shown first, so if the query finds no row the text box keeps it.
            TextBoxDescrizioneSoftwareProvider.Text = Nodo.Text

            MyConnection = New SqlClient.SqlConnection(SP.StringaConnessione(Server, DataBase))
            Try
                MyConnection.Open()
            Catch ex As Exception
                ' On a failed open the error text is shown and every later read is skipped, but
                ' the dialog still opens.
                Errore = True
                Dim Messaggio As String = ex.Message
                MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                TextBoxDescrizioneSoftwareProvider.Text = My.Resources.ERRORE_LETTURA
            End Try

            If Errore = False Then
                Sql = "Select TipoIcona, DescrizioneSoftwareProvider"
                Sql = Sql & " from HardwareSoftwareProviders"
                Sql = Sql & " where upper(SoftwareProvider) = upper(@SoftwareProvider)"

                MyCommand = New SqlClient.SqlCommand(Sql, MyConnection)
                ' If() sends an empty string when the argument is Nothing, so the parameter always
                ' has a string value.
                MyCommand.Parameters.AddWithValue("@SoftwareProvider", If(SoftwareProvider, ""))

                Try
                    Reader = MyCommand.ExecuteReader()
                Catch ex As Exception
                    Dim Messaggio As String = ex.Message
                    Errore = True
                    MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    TextBoxDescrizioneSoftwareProvider.Text = My.Resources.ERRORE_LETTURA
                End Try

                If Errore = False Then
                    With Reader
                        ' Only the first matching row is used.
                        If .HasRows Then
                            .Read()

                            Try
                                ' The TipoIcona column is read as the image bytes; a failing
                                ' conversion, such as a null column, is caught and leads to the
                                ' error text below.
                                DatiBlob = .GetValue(0)
                                DescrizioneSoftwareProvider = Trim(.GetString(1))
                            Catch ex As Exception
                                Errore = True
                                Dim messaggio As String = ex.Message
                            End Try

                            If Errore = False Then
                                'Visualizza l'immagine associata
                                MemStream.Write(DatiBlob, 0, DatiBlob.Length)
                                ' Write leaves the position at the end; rewinding lets
                                ' Image.FromStream read from the first byte.
                                MemStream.Position = 0
                                Try
                                    ButtonSfoglia.Image = Image.FromStream(MemStream)
                                Catch ex As Exception
                                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End Try

                                TextBoxDescrizioneSoftwareProvider.Text = DescrizioneSoftwareProvider
                            Else
                                TextBoxDescrizioneSoftwareProvider.Text = My.Resources.ERRORE_LETTURA
                            End If
                        End If

                        .Close()
                    End With

                End If

                MyConnection.Close()
            End If
        Else
            TextBoxDescrizioneSoftwareProvider.Text = My.Resources.Nuovo_software_provider
        End If

        ' Filling the text box above fires TextChanged, which sets the flag; without this reset,
        ' closing an unedited dialog would ask for confirmation.
        SwValoriModificati = False
        ' Blocks until the form closes; the return value is whatever the button handlers left.
        Me.ShowDialog()

        DescrizioneSoftwareProvider = DescrizioneSoftwareProviderInterno

        Return ValoreRitorno
    End Function

    Private Sub FormProprietàSoftwareProvider_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' After a successful OK the flag is already False, so only unsaved edits prompt; answering
        ' No cancels the close and the dialog stays open.
        If SwValoriModificati Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
            My.Resources.Attenzione) = MsgBoxResult.No Then
                'NON Chiude la finestra
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub FormProprietàTipoHardware_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Personalizza controlli
        GlobalizzaControlli()

        'Mette i controlli nello stesso colore della form
        LabelDescrizioneTipo.BackColor = SystemColors.Control

        ' Tab order runs 0 to 4: image button, description, help, OK, Annulla.
        Dim IndexTab As Integer = 0

        'Imposta tab order
        ButtonSfoglia.TabIndex = IndexTab
        IndexTab += 1
        TextBoxDescrizioneSoftwareProvider.TabIndex = IndexTab
        IndexTab += 1
        ButtonHelp.TabIndex = IndexTab
        IndexTab += 1
        ButtonOK.TabIndex = IndexTab
        IndexTab += 1
        ButtonAnnulla.TabIndex = IndexTab

    End Sub

    Public Sub GlobalizzaControlli()
        'Globalizza tutte le stringhe lette dalle risorse in base alla lingua scelta e impostata
        Me.Text = My.Resources.Proprietà_software_provider
        LabelDescrizioneTipo.Text = My.Resources.Software_provider
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno = False
        Close()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim SP As New LanleRix.StoredProcedures.SP(NomeServerInterno, NomeDataBaseInterno, ConnectionTimeOutInterno)

        'Mette in ImmagineArray i dati dell'immagine
        If ButtonSfoglia.Image Is Nothing Then
            ' Without an image nothing is saved and the dialog stays open.
            MsgBox(My.Resources.Formato_immagine_non_valido_Caricare_una_immagine_16x16, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If
        ImmagineArray.SetLength(0)
        ' Always stored as BMP, even when a PNG or JPG was loaded.
        ButtonSfoglia.Image.Save(ImmagineArray, Imaging.ImageFormat.Bmp)

        DescrizioneSoftwareProviderInterno = TextBoxDescrizioneSoftwareProvider.Text
        ' The untrimmed text is what gets saved; the trimmed version is only what the caller
        ' receives.
        SP.SPHardwareSoftwareProviderCreaOModifica(NomeServerInterno, NomeDataBaseInterno, False, SoftwareProviderInterno, ImmagineArray.ToArray, _
                                                   DescrizioneSoftwareProviderInterno)
        If SP.ErroreProcedura = False Then
            'Aggiorna il TipoIcona perché cambia se è stato modificato il software provider o l'immagine
            TipoIcona = Icone.CodiceIconaDinamicaSoftwareProvider(NomeServerInterno, NomeDataBaseInterno, SoftwareProviderInterno)
            DescrizioneSoftwareProviderInterno = Trim(TextBoxDescrizioneSoftwareProvider.Text)
            SwValoriModificati = False
            ValoreRitorno = True
            Close()
        Else
            ' On failure the form stays open and the modified flag is unchanged, so a later close
            ' still asks about the edits.
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            ' IndexOfKey gives -1 if the image list has no entry with that key.
            TipoIcona = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ICONA_SOFTWARE_VIETATO)
        End If
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim StringheHelp As New Help35
        Dim Help As New ModuliComuni.ModuliComuni(30)

        Help.ShowHelp(Me, StringheHelp.HelpFile, HelpNavigator.Topic, StringheHelp.TPStrumentiClassiDriver)

    End Sub

    Private Sub ButtonSfoglia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfoglia.Click
        'Finestra di cerca/apri file.
        Dim ApriFile As New OpenFileDialog
        ApriFile.DefaultExt = "bmp"
        ApriFile.Filter = My.Resources.File_di_tipo_immagine & " (*.BMP; *.PNG; *.JPG)|*.BMP; *.PNG; *.JPG|" & My.Resources.Tutti_i_file & " (*.*)|*.*"
        ApriFile.FilterIndex = 1
        ApriFile.RestoreDirectory = True

        'Imposta come path iniziale la cartella delle immagini del programma
        Dim CartellaImagesDefault As String

        ' Default picture folder under Program Files; it becomes the starting folder only when it
        ' exists.
        CartellaImagesDefault = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles).ToString & "\GarbeVo\LanleRix\Images"
        If Directory.Exists(CartellaImagesDefault) Then
            'Esiste la cartella, la parte come Path iniziale
            ApriFile.InitialDirectory = CartellaImagesDefault
        End If


        If ApriFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            'Controlla che l'immagine sia 16x16 pixel
            Dim Immagine As Image
            Try
                ' A file that cannot be read as an image raises here; the message is shown and the
                ' current button image is kept.
                Immagine = Image.FromFile(ApriFile.FileName)
            Catch EccezioneImmagine As Exception
                MsgBox(My.Resources.Formato_immagine_non_valido_Caricare_una_immagine_16x16, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                Exit Sub
            End Try

            ' The size must be exactly 16x16; a 32x32 or 16x32 image is disposed and rejected.
            If Immagine.Height <> 16 Or Immagine.Width <> 16 Then
                Immagine.Dispose()
                MsgBox(My.Resources.Formato_immagine_non_valido_Caricare_una_immagine_16x16, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            Else
                ' Only an accepted image marks the dialog as modified.
                SwValoriModificati = True

                'Carica l'immagine nel pulsante
                ButtonSfoglia.Image = Immagine
            End If
        End If
    End Sub

    Private Sub TextBoxDescrizioneSoftwareProvider_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDescrizioneSoftwareProvider.TextChanged
        ' Fires for changes made in code too, which is why ShowDialogConDati clears the flag after
        ' filling the text box.
        SwValoriModificati = True
    End Sub

End Class
