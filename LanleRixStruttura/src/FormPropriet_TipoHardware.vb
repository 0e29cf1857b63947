' Edits a hardware type's 16x16 icon and description in a modal dialog. ShowDialogConDati stores
' the connection data and identifiers, then reads the node's icon code. If that code is nonzero,
' it loads the stored image from TipiHardware onto ButtonSfoglia. ButtonSfoglia_Click swaps in a
' 16x16 file, and ButtonOK_Click saves it as BMP through SPTipoHardwareCreaOModifica. After the
' dialog closes, the caller gets back TipoIcona as set by the OK or cancel handler, plus the
' trimmed description.
Option Explicit On

Imports LanleRix.StoredProcedures
Imports System.Data
Imports System.Data.SqlClient
Imports LanleRix.Registry
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni

Public Class FormProprietàTipoHardware

    ''' <summary>
    ''' Lets InizializzaControllo run its setup only once per form instance.
    ''' </summary>
    Private SwControlloInizializzato As Boolean = False
    Private NodoPadre As TreeNode
    Private NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Short
    Private SIDOrganizzazione As Guid
    Private SIDTipoHardware As Guid
    Private TipoIcona As Integer
    Private LogiXSP As SP
    Private Icone As Icone

    ''' <summary>
    ''' Only the first call on an instance stores server, database and timeout and creates the SP
    ''' and Icone helpers. A reused instance keeps the first values even if later calls pass
    ''' different ones.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If SwControlloInizializzato = False Then
            SwControlloInizializzato = True
            Me.NomeServer = NomeServer
            Me.NomeDataBase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut
            LogiXSP = New SP(ConnectionTimeOut)
            Icone = New Icone
        End If
    End Sub


    ''' <summary>
    ''' NodoPadre.Tag must expose a TipoIcona member. The return value is TipoIcona after the dialog
    ''' closes, and DescrizioneTipoHardware always receives the trimmed text box content, even after
    ''' a cancel.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal NodoPadre As TreeNode, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoHardware As Guid, ByRef DescrizioneTipoHardware As String) As Integer

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim lette As SqlDataReader = Nothing
        Dim swErrore As Boolean
        Dim strSQL As String
        Dim Errore As String
        Dim Foto() As Byte
        Dim MemoryStreamFoto As New System.IO.MemoryStream

        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        Me.NodoPadre = NodoPadre
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDTipoHardware = SIDTipoHardware

        ' Tag is an Object read late-bound, which works because Option Strict is not on here. A
        ' nonzero code means the type is already in the tree; zero means a new type.
        TipoIcona = CInt(Me.NodoPadre.Tag.TipoIcona)

        If TipoIcona <> 0 Then            'Tipo Hardware caricato in struttura.

            Me.TextBoxDescrizioneTipo.Text = Me.NodoPadre.Text

            'Carico le informazioni dal DB.
            Connessione = New SqlConnection(LogiXSP.StringaConnessione(Me.NomeServer, Me.NomeDataBase))
            ' If the connection fails, swErrore skips every database step and the dialog still
            ' opens with only the node text filled in.
            Try
                Connessione.Open()
            Catch EccezioneConnessione As Exception
                swErrore = True
                Errore = EccezioneConnessione.Message
            End Try
            If swErrore = False Then

                strSQL = "Select TipoIcona"
                strSQL += " from TipiHardware"
                strSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                strSQL += "   and SIDTipoHardware = @SIDTipoHardware"

                'Eseguo il comando.
                Comando = New SqlCommand(strSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDTipoHardware", Me.SIDTipoHardware)
                Try
                    lette = Comando.ExecuteReader
                Catch EccezioneComando As Exception
                    Errore = EccezioneComando.Message
                    swErrore = True
                End Try
                If swErrore = False Then

                    With lette
                        ' With no matching row the button image is left as it was.
                        If .HasRows = True Then
                            .Read()
                            Try
                                ' The first column is cast to a byte array. If it holds anything
                                ' else, such as a null value, the cast throws and is caught, and
                                ' no image is shown.
                                Foto = CType(.GetValue(0), Byte())
                            Catch Eccezione As Exception
                                swErrore = True
                                Errore = Eccezione.Message
                            End Try
                            If swErrore = False Then
                                MemoryStreamFoto.Write(Foto, 0, Foto.Length)
                                ' Rewinds the stream after writing, so that Image.FromStream reads
                                ' from the start rather than from the end.
                                MemoryStreamFoto.Position = 0

                                ' Trasformo la foto in immagine e l'appendo al pictureBox del form.
                                Me.ButtonSfoglia.Image = Image.FromStream(MemoryStreamFoto)
                            End If
                        End If
                    End With
                    lette.Close()

                End If              'Fine IF swErrore = False
                Connessione.Close()

            End If          'Fine IF swErrore = False

        Else            'TipoIcona = 0, ovvero, Tipo Hardware non ancora caricato in struttura.

            Me.TextBoxDescrizioneTipo.Text = My.Resources.Nuovo_tipo_hardware

        End If

        ' Only the OK and Annulla handlers change TipoIcona. Closing the window any other way
        ' returns the code read from the tag, or 0 for a new type.
        Me.ShowDialog()
        DescrizioneTipoHardware = Trim(Me.TextBoxDescrizioneTipo.Text)
        ShowDialogConDati = TipoIcona

    End Function

    Private Sub FormProprietàTipoHardware_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Tab order runs ButtonSfoglia 0, TextBoxDescrizioneTipo 1, ButtonHelp 2, ButtonOK 3,
        ' ButtonAnnulla 4.
        Dim IndiceTabStop As Integer = 0

        GlobalizzaControlli()

        'Rimuove il colore di sfondo alle etichette.
        Me.LabelDescrizioneTipo.BackColor = System.Drawing.SystemColors.Control

        'Tabstop.
        Me.ButtonSfoglia.TabIndex = IndiceTabStop
        IndiceTabStop += 1
        Me.TextBoxDescrizioneTipo.TabIndex = IndiceTabStop
        IndiceTabStop += 1
        Me.ButtonHelp.TabIndex = IndiceTabStop
        IndiceTabStop += 1
        Me.ButtonOK.TabIndex = IndiceTabStop
        IndiceTabStop += 1
        Me.ButtonAnnulla.TabIndex = IndiceTabStop

    End Sub

    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Proprietà_tipo_hardware
        Me.LabelDescrizioneTipo.Text = My.Resources.Descrizione_tipo
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click

        ' On cancel the caller receives the index of the IMMAGINE_ICONA_IGNOTO_VIETATO key in the
        ' dynamic image list. IndexOfKey gives -1 if that key is not present.
        TipoIcona = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ICONA_IGNOTO_VIETATO)
        Me.Close()

    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click

        Dim MemoryStreamFoto As System.IO.MemoryStream
        Dim LogiXSP As SP

        'Salvo come stream di memoria.
        LogiXSP = New SP(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut)
        MemoryStreamFoto = New System.IO.MemoryStream()
        ' Without an image nothing is saved and the form stays open.
        If Me.ButtonSfoglia.Image Is Nothing Then
            MsgBox(My.Resources.Formato_immagine_non_valido_Caricare_una_immagine_16x16, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If
        ' The image is always stored as BMP, whatever format the chosen file had.
        Me.ButtonSfoglia.Image.Save(MemoryStreamFoto, System.Drawing.Imaging.ImageFormat.Bmp)
        LogiXSP.SPTipoHardwareCreaOModifica(Me.NomeServer, Me.NomeDataBase, False, Me.SIDOrganizzazione, Me.SIDTipoHardware, MemoryStreamFoto.ToArray, Me.TextBoxDescrizioneTipo.Text.Trim())
        ' On success the icon code is looked up again from the database for this organization and
        ' type, so the caller gets the newly stored icon.
        If LogiXSP.ErroreProcedura = False Then
            TipoIcona = Icone.CodiceIconaDinamicaPerSIDTipoHardware(Me.NomeServer, Me.NomeDataBase, Me.SIDOrganizzazione, Me.SIDTipoHardware)
            Me.Close()
        Else        'Errore.
            ' On failure the form stays open so the user can retry or cancel; TipoIcona is set to
            ' the unknown icon index meanwhile.
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            TipoIcona = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ICONA_IGNOTO_VIETATO)
        End If

    End Sub

    Private Sub ButtonHelp_Click(sender As Object, e As EventArgs) Handles ButtonHelp.Click

        Dim LanleRixHelp As Help35
        Dim Tabella As String
        Dim LanleRixComune As ModuliComuni.ModuliComuni

        LanleRixHelp = New Help35
        LanleRixComune = New ModuliComuni.ModuliComuni(30)

        Tabella = LanleRixHelp.TPAssetSchedeModelliHardware
        LanleRixComune.ShowHelp(Me, LanleRixHelp.HelpFile, HelpNavigator.Topic, Tabella)

    End Sub

    Private Sub ButtonSfoglia_Click(sender As Object, e As EventArgs) Handles ButtonSfoglia.Click


        Dim FileDialog As New OpenFileDialog
        Dim Immagine As Image

        Dim VersioneTrovata As New Version(0, 0, 0)
        Dim PercorsoGenerale As String = ""
        Dim PercorsoApplicazione As String = ""

        Dim ChiaviRegistro As New ChiaviRegistro


        FileDialog.DefaultExt = "bmp"
        FileDialog.Filter = My.Resources.File_di_tipo_immagine & " (*.BMP; *.PNG; *.JPG)|*.BMP; *.PNG; *.JPG|" & My.Resources.Tutti_i_file & " (*.*)|*.*"
        FileDialog.FilterIndex = 1

        ' Fills PercorsoGenerale from the registry so the dialog can start in its images
        ' subfolder.
        ChiaviRegistro.LeggiChiaveLMSoftwareGarbeVoLanleRixNet(VersioneTrovata, PercorsoGenerale, PercorsoApplicazione)

        PercorsoGenerale = PercorsoGenerale & "\images"
        ' If the folder is missing, the dialog falls back to its default starting folder.
        If System.IO.Directory.Exists(PercorsoGenerale) = True Then
            FileDialog.InitialDirectory = PercorsoGenerale
        End If

        ' Puts the process current directory back after the dialog closes.
        FileDialog.RestoreDirectory = True

        If FileDialog.ShowDialog() = DialogResult.OK Then
            ' An unreadable or non-image file raises an exception here; it is reported with the
            ' same 16x16 message and leaves the current image in place.
            Try
                Immagine = Image.FromFile(FileDialog.FileName)
            Catch EccezioneImmagine As Exception
                MsgBox(My.Resources.Formato_immagine_non_valido_Caricare_una_immagine_16x16, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                Exit Sub
            End Try

            ' Accepts only exactly 16x16. For example, a 32x32 or 16x32 file is disposed and
            ' rejected, and the previous button image remains.
            If Immagine.Height <> 16 Or Immagine.Width <> 16 Then
                Immagine.Dispose()
                MsgBox(My.Resources.Formato_immagine_non_valido_Caricare_una_immagine_16x16, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Else
                Me.ButtonSfoglia.Image = Immagine
            End If

        End If

    End Sub

End Class
