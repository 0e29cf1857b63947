' Shows a modal dialog for creating or editing a hardware model that belongs to an organization,
' hardware type and producer. ShowDialogConDati copies the connection settings and identifiers
' into form fields and queries the type and producer descriptions and icon, plus the model's own
' columns when a model identifier is given. It then fills the controls and shows the form. The OK
' handler reads those same fields to call the create-or-modify stored procedure and sets
' ValoreRitorno, which ShowDialogConDati returns once the dialog closes, so the form has to be
' opened through that method for the fields to be populated.
Imports LanleRix.ModuliComuni.FunzioniRentador

Public Class FormProprietàTipoHardwareModello
    ''' <summary>
    ''' Keys of the model being edited, filled by ShowDialogConDati and passed unchanged to the
    ''' stored procedure when OK is pressed.
    ''' </summary>
    Dim SIDOrganizzazione As Guid
    Dim SIDTipoHardware As Guid
    Dim SIDProduttoreHardware As Guid
    Dim SIDModelloHardware As Guid
    Dim DescrizioneTipoHardware As String = ""
    Dim TipoIcona As Image
    Dim DescrizioneProduttore As String = ""
    Dim DescrizioneModelloOriginario As String = ""
    Dim NoteModello As String = ""
    Dim NomeServer As String = ""
    Dim NomeDataBase As String = ""
    Dim ConnectionTimeOut As Int16 = 0
    Dim VersioneDataBase As Version
    Dim NodoPadre As TreeNode
    ''' <summary>
    ''' Result returned to the caller; it becomes True only after the stored procedure succeeds in
    ''' the OK handler.
    ''' </summary>
    Dim ValoreRitorno As Boolean = False

    ''' <summary>
    ''' Loads the data and shows the dialog; the ByRef description and part number come back from
    ''' the text boxes whatever button closed the form, so callers should rely on the Boolean result
    ''' to know whether anything was saved.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal Server As String,
                                      ByVal DataBase As String,
                                      ByVal ConnTimeOut As Short,
                                      ByVal VersioneDB As Version,
                                      ByVal Nodo As TreeNode,
                                      ByVal Organizzazione As Guid,
                                      ByVal TipoHardware As Guid,
                                      ByVal ProduttoreHardware As Guid,
                                      ByRef ModelloHardware As Guid,
                                      ByRef DescrizioneModello As String,
                                      ByRef PartNumber As String) As Boolean
        Dim Connection As SqlClient.SqlConnection
        Dim Dbcommand As SqlClient.SqlCommand
        Dim DbReader As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""
        Dim Parametri As String = ""
        Dim Buffer() As Byte
        ' Holds the icon bytes so Image.FromStream can decode them.
        Dim ms As New System.IO.MemoryStream()

        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut

        VersioneDataBase = VersioneDB

        ' Imposta l'oggetto error handler
        Dim SPf As New StoredProcedures.SP(ConnectionTimeOut)

        NodoPadre = Nodo

        SIDOrganizzazione = Organizzazione
        SIDTipoHardware = TipoHardware
        SIDProduttoreHardware = ProduttoreHardware
        SIDModelloHardware = ModelloHardware

        ' Apre la connessione
        Connection = New SqlClient.SqlConnection(SPf.StringaConnessione(Server, DataBase))
        ' An open failure is only recorded in Errore; the query that follows then fails too and
        ' the error path of the chosen branch runs.
        Try
            Connection.Open()
        Catch ExcOpenConn As Exception
            Errore = True
            MessaggioErrore = ExcOpenConn.Message
        End Try

        ' An empty model identifier means a new model: the fields start blank and only the type
        ' and producer are looked up.
        If SIDModelloHardware = GUID_NULLO Then
            DescrizioneModello = ""
            DescrizioneModelloOriginario = ""
            PartNumber = ""
            NoteModello = ""

            ' Joins producer to type on organization and type so one row yields both descriptions
            ' and the type's icon.
            Parametri = "Select TipiHardware.DescrizioneTipoHardware, TipiHardware.TipoIcona, ProduttoriHardware.DescrizioneProduttore"
            Parametri += " from ProduttoriHardware"
            Parametri += " inner join TipiHardware"
            Parametri += "   on ProduttoriHardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            Parametri += "   and ProduttoriHardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            Parametri += " where ProduttoriHardware.SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Parametri += "   and ProduttoriHardware.SIDTipoHardware = '" & TipoHardware.ToString & "'"
            Parametri += "   and ProduttoriHardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"

            Dbcommand = New SqlClient.SqlCommand(Parametri, Connection)

            Try
                DbReader = Dbcommand.ExecuteReader()
            Catch ExcRead As Exception
                MessaggioErrore = ExcRead.Message
                Errore = True
            End Try

            If Not Errore Then
                Try
                With DbReader
                    If .HasRows = True Then
                        ' Only the first row is read; the three keys identify a single producer.
                        .Read()

                        DescrizioneTipoHardware = Trim(.GetString(0))
                        ' A failure reading the icon column is swallowed, so the dialog still
                        ' opens, just without an icon.
                        Try
                            Buffer = .GetValue(1)
                        Catch exc As Exception
                        End Try
                        DescrizioneProduttore = Trim(.GetString(2))

                        If Not Errore AndAlso Buffer IsNot Nothing Then
                            ms.Write(Buffer, 0, Buffer.Length)
                            ' Write leaves the stream at its end; rewinding to 0 lets FromStream
                            ' decode from the first byte.
                            ms.Position = 0
                            PictureBoxIcona.Image = Image.FromStream(ms)
                        End If
                    End If
                End With
                Finally
                    ' Runs even if GetString throws on a null description, so reader and
                    ' connection are always closed here.
                    DbReader.Close()
                    Connection.Close()
                End Try
            End If

            Connection.Close()
        Else
            ' Edit case: joins model, type and producer on the shared keys to fetch all three
            ' descriptions, the icon and the model's part number and notes.
            Parametri = "Select TipiHardware.DescrizioneTipoHardware, TipiHardware.TipoIcona, ProduttoriHardware.DescrizioneProduttore,"
            Parametri += " ModelliHardware.DescrizioneModello, ModelliHardware.PartNumber, ModelliHardware.NoteModello"
            Parametri += " from ModelliHardware"
            Parametri += " inner join TipiHardware"
            Parametri += "   on ModelliHardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            Parametri += "   and ModelliHardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            Parametri += " inner join ProduttoriHardware"
            Parametri += "   on ModelliHardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            Parametri += "   and ModelliHardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            Parametri += "   and ModelliHardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
            Parametri += " where ModelliHardware.SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Parametri += "   and ModelliHardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
            Parametri += "   and ModelliHardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
            Parametri += "   and ModelliHardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"

            Dbcommand = New SqlClient.SqlCommand(Parametri, Connection)

            Try
                DbReader = Dbcommand.ExecuteReader()
            Catch ExcRead As Exception
                MessaggioErrore = ExcRead.Message
                Errore = True
            End Try

            If Not Errore Then
                Try
                With DbReader
                    If .HasRows = True Then
                        .Read()

                        DescrizioneTipoHardware = Trim(.GetString(0))
                        Try
                            Buffer = .GetValue(1)
                        Catch exc As Exception
                        End Try
                        DescrizioneProduttore = Trim(.GetString(2))
                        DescrizioneModello = Trim(.GetString(3))

                        ' Part number and notes may be null in the database; GetString then throws
                        ' and the field falls back to an empty string.
                        Try
                            PartNumber = Trim(.GetString(4))
                        Catch exc As Exception
                            PartNumber = ""
                        End Try
                        Try
                            NoteModello = Trim(.GetString(5))
                        Catch exc As Exception
                            NoteModello = ""
                        End Try


                        If Not Errore Then
                            ' Keeps the description as loaded, before any user edit.
                            DescrizioneModelloOriginario = DescrizioneModello

                            If Buffer IsNot Nothing Then
                                ms.Write(Buffer, 0, Buffer.Length)
                                ms.Position = 0
                                PictureBoxIcona.Image = Image.FromStream(ms)
                            End If
                        End If
                    Else
                        ' Il modello non esiste più
                        MsgBox(My.Resources.Il_modello_selezionato_non_esiste, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        ' When the model row is gone the form opens as a new model with the
                        ' localized default text, but SIDModelloHardware still holds the passed
                        ' identifier, so OK sends that identifier to the stored procedure.
                        DescrizioneModello = My.Resources.Nuovo_modello
                        DescrizioneModelloOriginario = ""
                        PartNumber = ""
                        NoteModello = ""
                    End If
                End With
                Finally
                    DbReader.Close()
                    Connection.Close()
                End Try
            Else
                ' Query failure: the message is shown and the form opens with empty model fields.
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                DescrizioneModello = ""
                DescrizioneModelloOriginario = ""
                PartNumber = ""
                NoteModello = ""
            End If

            Connection.Close()
        End If

        ' Header reads type, producer and model separated by spaces, for example "Printer Acme
        ' X100".
        LabelTipoHardwareProduttore.Text = DescrizioneTipoHardware & " " & DescrizioneProduttore & " " & DescrizioneModello
        TextBoxDescrizioneModello.Text = DescrizioneModello
        TextBoxPartNumber.Text = PartNumber
        TextBoxNoteModello.Text = NoteModello

        ' Visualizza la form
        Me.ShowDialog()

        ' NoteModello is not returned to the caller; only description and part number are written
        ' back.
        DescrizioneModello = Trim(TextBoxDescrizioneModello.Text)
        PartNumber = Trim(TextBoxPartNumber.Text)

        ' Restituisce l'esito dell'operazione
        Return ValoreRitorno
    End Function

    ''' <summary>
    ''' Sets localized captions, label colours and a fixed tab order: description, part number,
    ''' notes, help, OK, cancel.
    ''' </summary>
    Private Sub FormProprietàTipoHardwareModello_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Tab As Integer = 0

        ' Localizza la form e ne imposta le label
        GlobalizzaControlli()

        ' Imposta il colore delle label
        LabelTipoHardwareProduttore.BackColor = Color.White
        LabelDescrizioneModello.BackColor = Color.Transparent
        LabelPartNumber.BackColor = Color.Transparent
        LabelNoteModello.BackColor = Color.Transparent

        ' Tab counts up from 0, so the description box gets focus first.
        TextBoxDescrizioneModello.TabIndex = Tab : Tab += 1
        TextBoxPartNumber.TabIndex = Tab : Tab += 1
        TextBoxNoteModello.TabIndex = Tab : Tab += 1
        ButtonHelp.TabIndex = Tab : Tab += 1
        ButtonOK.TabIndex = Tab : Tab += 1
        ButtonAnnulla.TabIndex = Tab
    End Sub

    ''' <summary>
    ''' Replaces designer captions with texts from the project resources.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Proprietà_modello

        LabelDescrizioneModello.Text = My.Resources.Modello
        LabelPartNumber.Text = My.Resources.Part_number
        LabelNoteModello.Text = My.Resources.Note

        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Opens the help topic for hardware model cards.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim HelpFunct As New StoredProcedures.Help35
        Dim ModuloCom As New ModuliComuni.ModuliComuni(30)

        ' Visualizza l'help in linea
        ModuloCom.ShowHelp(Me, HelpFunct.HelpFile, HelpNavigator.Topic, HelpFunct.TPAssetSchedeModelliHardware)
    End Sub

    ''' <summary>
    ''' Saves the model with the trimmed text box values; the form closes only on success, otherwise
    ''' the error is shown and the user can correct and retry.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Imposta l'oggetto error handler
        Dim SPf As New StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        Dim DescrizioneModello As String
        Dim PartNumber As String

        ' Crea o modifica il modello
        DescrizioneModello = Trim(TextBoxDescrizioneModello.Text)
        PartNumber = Trim(TextBoxPartNumber.Text)
        ' Notes are stored in the field as well, since they are not sent back through
        ' ShowDialogConDati.
        NoteModello = Trim(TextBoxNoteModello.Text)
        SPf.SPModelloHardwareCreaOModifica(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, DescrizioneModello, PartNumber, NoteModello)

        ' ErroreProcedura is set by the wrapper after the call and decides between closing and
        ' staying open.
        If Not SPf.ErroreProcedura Then
            ValoreRitorno = True
            Me.Close()
        Else
            ValoreRitorno = False
            MsgBox(SPf.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Only clears the result flag, so a later ShowDialogConDati return value is False.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno = False
    End Sub

    ''' <summary>
    ''' Keeps the header in step with the description as the user types, using the untrimmed text.
    ''' </summary>
    Private Sub TextBoxDescrizioneModello_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDescrizioneModello.TextChanged
        LabelTipoHardwareProduttore.Text = DescrizioneTipoHardware & " " & DescrizioneProduttore & " " & TextBoxDescrizioneModello.Text
    End Sub

End Class
