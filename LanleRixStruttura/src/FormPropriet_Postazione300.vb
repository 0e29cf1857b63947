' A modal dialog that shows and edits one workstation record: description, associated domain user,
' phone, e-mail and notes. ShowDialogConDati is the entry point. It initialises the connection
' settings once, loads the row from the Postazioni table unless the workstation id is GUID_NULLO,
' fills the text boxes, shows the dialog, and then returns the result flag and a composed
' description. OK writes the edited values back through SPPostazioneCreaOModifica, while the other
' buttons export the record as XML, attach it to an Outlook mail, open a mailto link or show help.
' Every button handler reads the SID fields and connection fields set by ShowDialogConDati, so
' they rely on that method having run first.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlClient.SqlException
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports System.Net.Mail
Imports LanleRix.ModuliComuni
Imports LanleRix.Forms
Imports System.Xml

Public Class FormProprietàPostazione300
    ''' <summary>
    ''' Result of ShowDialogConDati: set True only by a successful save in ButtonOK_Click and set
    ''' False by ButtonAnnulla_Click.
    ''' </summary>
    Private ValoreRitorno As Boolean
    ' Variabili standard per il controllo OCX e la connessione al server SQL
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Date and time formats read from the registry defaults in InizializzaControllo.
    ''' </summary>
    Private FormatoDataOraLunga_internal As String
    Private FormatoDataLunga_internal As String
    Private FormatoDataOraBreve_internal As String
    Private FormatoDataBreve_internal As String
    ''' <summary>
    ''' Connection settings captured by the first InizializzaControllo call; the button handlers use
    ''' these values, not the arguments of later ShowDialogConDati calls.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    ''' <summary>
    ''' Database version obtained through the SP helper during initialisation.
    ''' </summary>
    Private VersioneDataBase_internal As Version
    Private ConfigurazioneLanleRix_internal As New ConfigurazioneLanleRix
    Private ChiaviRegistro_internal As ChiaviRegistro
    ''' <summary>
    ''' Stored-procedure helper used both to build the connection string and to save; its
    ''' ErroreProcedura and DescrizioneErrore report the outcome of the last call.
    ''' </summary>
    Private LogiXSP_internal As SP

    ''' <summary>
    ''' Identifiers of the workstation and its containing hierarchy, overwritten on every
    ''' ShowDialogConDati call and passed unchanged to the save and export calls.
    ''' </summary>
    Private SIDOrganizzazione As Guid
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    Private SIDPostazione As Guid
    ''' <summary>
    ''' Working copies of the editable values, filled when the record is loaded and refreshed from
    ''' the text boxes only when OK is pressed.
    ''' </summary>
    Private DescrizionePostazione As String = ""
    Private DescrizionePostazioneOriginaria As String = ""
    Private UtenteDominioAssociato As String = ""
    Private Telefono As String = ""
    Private EMail As String = ""
    Private NotePostazione As String = ""

    ''' <summary>
    ''' Creates the registry reader and the SP helper with the given timeout, stores the connection
    ''' settings, queries the database version and reads the default date formats.
    ''' </summary>
    Public Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        ChiaviRegistro_internal = New ChiaviRegistro
        LogiXSP_internal = New SP(ConnectionTimeOut)
        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

        FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga()
        FormatoDataLunga_internal = ChiaviRegistro_internal.Default_FormatoDataLunga()
        FormatoDataOraBreve_internal = ChiaviRegistro_internal.Default_FormatoDataOraBreve()
        FormatoDataBreve_internal = ChiaviRegistro_internal.Default_FormatoDataBreve()
    End Sub

    ''' <summary>
    ''' Loads the workstation, shows the form modally and returns ValoreRitorno; NuovaDescrizione
    ''' receives the description built from the text boxes after the dialog closes.
    ''' </summary>
    Friend Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid, ByRef NuovaDescrizione As String) As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ReaderTabella As SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim StringaSQL As String = ""

        ' The flag is set before the call, so initialisation is attempted only once per form
        ' instance, even if that attempt throws.
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        End If

        SIDOrganizzazione = Organizzazione
        SIDArea = Area
        SIDSito = Sito
        SIDBuilding = Building
        SIDPiano = Piano
        SIDRoom = Room
        SIDPostazione = Postazione

        ' A null workstation id means there is no record to read, so all fields start blank and no
        ' query is run.
        If SIDPostazione = GUID_NULLO Then
            DescrizionePostazione = ""
            DescrizionePostazioneOriginaria = ""
            UtenteDominioAssociato = ""
            Telefono = ""
            EMail = ""
            NotePostazione = ""
        Else
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase))
            ' An open failure is recorded in SwErrore instead of being thrown; the command is
            ' still built afterwards but not executed.
            Try
                Connessione.Open()
            Catch ExceptionSql As Exception
                SwErrore = True
                DescrizioneErrore = ExceptionSql.Message
            End Try

            ' suser_sname turns the stored domain-user SID into a login name and can yield NULL,
            ' which is why column 3 is read inside a Try.
            StringaSQL = "Select DescrizionePostazione, Telefono, EMail, suser_sname(SIDUtenteDominioAssociato), NotePostazione"
            StringaSQL = StringaSQL + " from Postazioni"
            StringaSQL = StringaSQL + " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL + "   and SIDPostazione = @SIDPostazione"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
            Try
                If SwErrore = False Then ReaderTabella = Comando.ExecuteReader()
            Catch ExceptionSQL As Exception
                SwErrore = True
                DescrizioneErrore = ExceptionSQL.Message
            End Try
            If SwErrore = False Then
                With ReaderTabella
                    ' Only the first row is read; the values are trimmed because the stored text
                    ' may be padded.
                    If .HasRows = True Then
                        .Read()
                        DescrizionePostazione = .GetString(0).Trim
                        Telefono = .GetString(1).Trim
                        EMail = .GetString(2).Trim
                        ' GetString throws on a NULL column, so the user and notes columns fall
                        ' back to an empty string instead of failing the load.
                        Try
                            UtenteDominioAssociato = .GetString(3).Trim
                        Catch ExceptionTrim As Exception
                            UtenteDominioAssociato = ""
                        End Try
                        Try
                            NotePostazione = .GetString(4).Trim
                        Catch Exception As Exception
                            NotePostazione = ""
                        End Try
                        ' The send-mail button is switched on only when the loaded record has a
                        ' non-blank address.
                        If Trim(EMail) <> "" Then
                            ButtonInviaEMail.Enabled = True
                        End If
                    Else
                        ' A missing row is reported, the fields are blanked and the dialog is
                        ' still shown.
                        MsgBox(My.Resources.La_postazione_selezionata_non_esiste, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        DescrizionePostazione = ""
                        DescrizionePostazioneOriginaria = ""
                        UtenteDominioAssociato = ""
                        Telefono = ""
                        EMail = ""
                        NotePostazione = ""
                    End If
                    .Close()
                End With

                ' The connection is closed on both the success and the error branch.
                Connessione.Close()

            Else
                Connessione.Close()
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                DescrizionePostazione = ""
                DescrizionePostazioneOriginaria = ""
                UtenteDominioAssociato = ""
                Telefono = ""
                EMail = ""
                NotePostazione = ""
            End If
        End If

        ' The text boxes are filled from the fields whichever branch ran, so a failed or empty
        ' load shows blank boxes.
        TextBoxDescrizionePostazione.Text = DescrizionePostazione
        TextBoxUtenteDominioAssociato.Text = UtenteDominioAssociato
        TextBoxTelefono.Text = Telefono
        TextBoxEMail.Text = EMail
        TextBoxNotePostazione.Text = NotePostazione

        ' ShowDialog blocks until the form closes; the text boxes are read afterwards whether or
        ' not the user saved.
        ShowDialog()
        ' For example, description "Desk 12" and user "DOM\rossi" give "Desk 12 (DOM\rossi)". The
        ' test uses the untrimmed text, so a user box holding only spaces gives "Desk 12 ()".
        If TextBoxUtenteDominioAssociato.Text <> "" Then
            NuovaDescrizione = TextBoxDescrizionePostazione.Text.Trim + " (" + TextBoxUtenteDominioAssociato.Text.Trim + ")"
        Else
            NuovaDescrizione = TextBoxDescrizionePostazione.Text.Trim
        End If
        Return (ValoreRitorno)
    End Function

    ''' <summary>
    ''' Localises the captions, makes the labels transparent and sets a fixed tab order from 0 to
    ''' 10, running from the description box to Annulla.
    ''' </summary>
    Private Sub FormProprietàPostazione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim IndiceTB As Integer = 0

        GlobalizzaControlli()

        LabelDescrizionePostazione.BackColor = Drawing.Color.Transparent
        LabelUtenteDominioAssociato.BackColor = Drawing.Color.Transparent
        LabelTelefono.BackColor = Drawing.Color.Transparent
        LabelEMail.BackColor = Drawing.Color.Transparent
        LabelNotePostazione.BackColor = Drawing.Color.Transparent

        TextBoxDescrizionePostazione.TabIndex = IndiceTB
        IndiceTB += 1
        TextBoxUtenteDominioAssociato.TabIndex = IndiceTB
        IndiceTB += 1
        TextBoxTelefono.TabIndex = IndiceTB
        IndiceTB += 1
        TextBoxEMail.TabIndex = IndiceTB
        IndiceTB += 1
        ButtonInviaEMail.TabIndex = IndiceTB
        IndiceTB += 1
        TextBoxNotePostazione.TabIndex = IndiceTB
        IndiceTB += 1
        ButtonHelp.TabIndex = IndiceTB
        IndiceTB += 1
        ButtonSalva.TabIndex = IndiceTB
        IndiceTB += 1
        ButtonInviaA.TabIndex = IndiceTB
        IndiceTB += 1
        ButtonOK.TabIndex = IndiceTB
        IndiceTB += 1
        ButtonAnnulla.TabIndex = IndiceTB

    End Sub

    ''' <summary>
    ''' Sets the form caption, label texts and the OK and Annulla captions from the resource
    ''' strings.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Text = My.Resources.Proprietà_postazione
        LabelDescrizionePostazione.Text = My.Resources.Descrizione
        LabelUtenteDominioAssociato.Text = My.Resources.Utente_associato
        LabelTelefono.Text = My.Resources.Telefono
        LabelEMail.Text = My.Resources.eMail
        LabelNotePostazione.Text = My.Resources.Note
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim CustomValues As New System.Xml.Linq.XElement("CustomValues")

        DescrizionePostazione = Trim(TextBoxDescrizionePostazione.Text)
        UtenteDominioAssociato = Trim(TextBoxUtenteDominioAssociato.Text)
        Telefono = Trim(TextBoxTelefono.Text)
        EMail = Trim(LCase(TextBoxEMail.Text))
        NotePostazione = Trim(TextBoxNotePostazione.Text)

        ' Only the hierarchy ids, description, user, phone, e-mail and notes come from this form;
        ' every other argument is a fixed literal, GUID_NULLO, GUID_POSTAZIONE_PREDEFINITA,
        ' DATA_DUMMY or the empty CustomValues element.
        LogiXSP_internal.SPPostazioneCreaOModifica(
                    NomeServer_internal,
                    NomeDataBase_internal,
                    False,
                    SIDOrganizzazione,
                    SIDArea,
                    SIDSito,
                    SIDBuilding,
                    SIDPiano,
                    SIDRoom,
                    SIDPostazione,
                    False,
                    False,
                    GUID_POSTAZIONE_PREDEFINITA,
                    "",
                    "",
                    DescrizionePostazione,
                    "",
                    False,
                    UtenteDominioAssociato,
                    Nothing,
                    Telefono,
                    "",
                    "",
                    "",
                    "",
                    "",
                    EMail,
                    "",
                    "",
                    GUID_NULLO,
                    GUID_NULLO,
                    GUID_NULLO,
                    False,
                    False,
                    GUID_NULLO,
                    GUID_NULLO,
                    GUID_NULLO,
                    GUID_NULLO,
                    GUID_NULLO,
                    GUID_NULLO,
                    GUID_NULLO,
                    GUID_NULLO,
                    GUID_NULLO,
                    "",
                    GUID_NULLO,
                    "",
                    GUID_NULLO,
                    "",
                    NotePostazione,
                    DATA_DUMMY,
                    CustomValues)

        ' The form closes only after a successful save; on an error the message is shown and the
        ' dialog stays open with the user's edits.
        If LogiXSP_internal.ErroreProcedura = False Then
            ValoreRitorno = True
            Me.Close()
        Else
            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Sets the result to False; the form's own closing behaviour decides whether the dialog then
    ''' ends.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno = False
    End Sub


    ''' <summary>
    ''' Opens the help file at the topic for workstation properties through ModuliComuni.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim HelpIncapsulato As Help35
        HelpIncapsulato = New Help35
        Dim ModuliComuni As LanleRix.ModuliComuni.ModuliComuni
        ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(30)
        ModuliComuni.ShowHelp(Me, HelpIncapsulato.HelpFile, HelpNavigator.Topic, HelpIncapsulato.TPAssetSchedePostazioneProprietà)
    End Sub

    ''' <summary>
    ''' Exports the workstation as XML; only the identifiers are passed, not the text-box values.
    ''' </summary>
    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click
        Dim ModuliComuni As LanleRix.ModuliComuni.ModuliComuni

        ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        ModuliComuni.SalvaOggettoPostazioneXML(NomeServer_internal,
                                               NomeDataBase_internal,
                                               SIDOrganizzazione,
                                               SIDPostazione)
    End Sub


    ''' <summary>
    ''' Writes the workstation to an XML file, then late-binds Outlook through COM and opens a new
    ''' message with that file attached.
    ''' </summary>
    Private Sub ButtonInviaA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInviaA.Click
        Dim ModuliComuni As LanleRix.ModuliComuni.ModuliComuni
        Dim AttachmentFilename As String = ""
        Dim outlookapplication As Object
        Dim OutlookVersion As Short
        Dim MailMessage As Object

        ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        ' The export runs outside the Try, so only the Outlook steps are covered by the error
        ' message below.
        AttachmentFilename = ModuliComuni.SalvaOggettoPostazioneXMLPerAllegatoMail(NomeServer_internal,
                                                                                   NomeDataBase_internal,
                                                                                   SIDOrganizzazione,
                                                                                   SIDPostazione,
                                                                                   DescrizionePostazione)

        Try

            outlookapplication = CreateObject("Outlook.application")
            OutlookVersion = Val(outlookapplication.GetNameSpace("MAPI").Application.Version)
            ' Item type 0 is a mail item, and attachment type 1 adds the file by value.
            MailMessage = outlookapplication.createitem(0)

            ' Format the email.
            MailMessage.Subject = My.Resources.Invio_postazione + " " + DescrizionePostazione
            MailMessage.Attachments.Add(AttachmentFilename, 1)

            ' Nonmodal dialog
            MailMessage.Display()

        Catch SystemException As Exception
            ' Any COM failure, for example when Outlook is not installed, is reported instead of
            ' propagating.
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio + " " + SystemException.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the default mail client with the address currently typed in the box, which may differ
    ''' from the one that was loaded.
    ''' </summary>
    Private Sub ButtonInviaEMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInviaEMail.Click

        If Trim(TextBoxEMail.Text) <> "" Then
            System.Diagnostics.Process.Start("mailto:" + Trim(TextBoxEMail.Text))
        End If

    End Sub

End Class
