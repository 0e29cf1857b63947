' Shows a modal dialog for viewing and editing one workstation record: its description, associated
' domain user, phone, e-mail and notes. ShowDialogConDati copies the caller's hierarchy GUIDs and
' tree node into fields. When the workstation GUID is not GUID_NULLO it loads the record from the
' Postazioni table; otherwise it starts with new-workstation defaults. It then fills the text
' boxes, shows the form modally and returns ValoreRitorno. OK writes the edited values back
' through SP.SPPostazioneCreaOModifica, while the other buttons export the record as XML, attach
' that export to an Outlook message, or open a mailto link. The save, send and OK handlers read
' the fields set by ShowDialogConDati, so the form must be opened through that function and not
' through ShowDialog directly.
Imports System.Data.SqlClient
Imports System.Text

Imports LanleRix.ModuliComuni.ModuloFunzioni

Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry


Public Class FormSchedaPostazione300

    ''' <summary>
    ''' Result handed back by ShowDialogConDati once the modal dialog closes; only ButtonOK_Click
    ''' sets it to True, after a successful save, so any other way of closing leaves it False.
    ''' </summary>
    Private ValoreRitorno As Boolean
    Private NomeServer As String = ""
    Private NomeDataBase As String = ""
    Private ConnectionTimeOut As Int16
    Private SIDOrganizzazione As Guid
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    Private SIDPostazione As Guid
    Private DescrizionePostazione As String = ""
    Private DescrizionePostazioneOriginaria As String = ""
    Private UtenteDominioAssociato As String = ""
    Private Telefono As String = ""
    Private EMail As String = ""
    Private NotePostazione As String = ""
    ''' <summary>
    ''' Tree node supplied by the caller; after an existing workstation is saved, its Text is
    ''' replaced with the new description.
    ''' </summary>
    Private NodoCorrente As TreeNode


    ''' <summary>
    ''' Stores the connection settings and GUIDs for later handlers, loads or initialises the field
    ''' values, copies them into the text boxes and blocks in ShowDialog until the form closes. It
    ''' returns True only if OK saved successfully.
    ''' </summary>
    Friend Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Int16, _
                                        ByVal Organizzazione As Guid, ByVal Area As Guid, _
                                        ByVal Sito As Guid, _
                                        ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid, _
                                        ByVal Postazione As Guid, _
                                        ByRef NodoPostazione As TreeNode) As Boolean


        Dim SQLConnection1 As SqlConnection
        Dim SQLQuery1 As SqlCommand
        Dim SQLDataReader1 As SqlDataReader = Nothing
        Dim SQLErrore As Boolean
        Dim SQLMessaggioErrore As String = ""
        Dim SQLComando As String = ""

        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut

        ' This instance is only used to build the connection string; ButtonOK_Click creates its
        ' own SP with server and database.
        Dim SP As New SP(ConnectionTimeOut)

        SIDOrganizzazione = Organizzazione
        SIDArea = Area
        SIDSito = Sito
        SIDBuilding = Building
        SIDPiano = Piano
        SIDRoom = Room
        SIDPostazione = Postazione
        NodoCorrente = NodoPostazione


        ' GUID_NULLO marks a workstation that does not exist yet, so nothing is read and the
        ' description defaults to the localised new-workstation text.
        If SIDPostazione = GUID_NULLO Then
            DescrizionePostazione = My.Resources.Nuova_postazione
            DescrizionePostazioneOriginaria = ""
            UtenteDominioAssociato = ""
            Telefono = ""
            EMail = ""
            NotePostazione = ""
        Else
            '-------------------------
            ' Legge i dati dal master
            '-------------------------

            SQLConnection1 = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

            ' A failure here only sets the flag; the query below is still attempted, and its own
            ' failure message replaces this one.
            Try
                SQLConnection1.Open()
            Catch ex As Exception
                SQLErrore = True
                SQLMessaggioErrore = ex.Message
            End Try

            ' suser_sname turns the stored security ID into a login name and yields NULL when it
            ' cannot be resolved, which the Try around column 3 turns into an empty string.
            SQLComando = "Select DescrizionePostazione, Telefono, EMail, suser_sname(SIDUtenteDominioAssociato), NotePostazione"
            SQLComando &= " from Postazioni"
            SQLComando &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLComando &= "   and SIDPostazione = @SIDPostazione"
            SQLQuery1 = New SqlCommand(SQLComando, SQLConnection1)
            SQLQuery1.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            SQLQuery1.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)

            Try
                SQLDataReader1 = SQLQuery1.ExecuteReader()
            Catch ex As Exception
                SQLErrore = True
                SQLMessaggioErrore = ex.Message
            End Try

            ' Only the first returned row is read; the filter on organisation and workstation GUID
            ' is expected to match at most one.
            If SQLErrore = False Then
                With SQLDataReader1
                    If .HasRows Then
                        .Read()
                        DescrizionePostazione = Trim(.GetString(0))
                        Telefono = Trim(.GetString(1))
                        EMail = Trim(.GetString(2))
                        ' GetString throws on a NULL column, so the optional user and notes
                        ' columns fall back to "" instead of aborting the load.
                        Try
                            UtenteDominioAssociato = Trim(.GetString(3))
                        Catch ex As Exception
                            UtenteDominioAssociato = ""
                        End Try
                        Try
                            NotePostazione = Trim(.GetString(4))
                        Catch ex As Exception
                            NotePostazione = ""
                        End Try
                        ' The e-mail button is only ever enabled here, never disabled, and only
                        ' when the loaded address is not blank.
                        If Trim(EMail) <> "" Then
                            ButtonInviaEMail.Enabled = True
                        End If
                    Else
                        ' No matching row: the user is warned and every field is cleared, so the
                        ' dialog opens empty but still edits the same GUIDs.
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
                SQLConnection1.Close()
            Else
                SQLConnection1.Close()
                MsgBox(SQLMessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                DescrizionePostazione = ""
                DescrizionePostazioneOriginaria = ""
                UtenteDominioAssociato = ""
                Telefono = ""
                EMail = ""
                NotePostazione = ""
            End If
        End If


        ' The text boxes are filled before ShowDialog because the Load event below only sets
        ' captions and tab order and does not touch their contents.
        TextBoxDescrizionePostazione.Text = DescrizionePostazione
        TextBoxUtenteDominioAssociato.Text = UtenteDominioAssociato
        TextBoxTelefono.Text = Telefono
        TextBoxEMail.Text = EMail
        TextBoxNotePostazione.Text = NotePostazione

        ' Execution stops here until the form closes; ValoreRitorno is read only afterwards.
        Me.ShowDialog()

        Return ValoreRitorno

    End Function

    Private Sub FormProprietàPostazione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        LabelDescrizionePostazione.BackColor = Color.Transparent
        LabelUtenteDominioAssociato.BackColor = Color.Transparent
        LabelTelefono.BackColor = Color.Transparent
        LabelEMail.BackColor = Color.Transparent
        LabelNotePostazione.BackColor = Color.Transparent

        ' Gives a fixed tab sequence from 0 (description) to 10 (Cancel), following the visual
        ' order of fields and then buttons.
        Dim Tabulazione As Integer = 0
        TextBoxDescrizionePostazione.TabIndex = Tabulazione : Tabulazione += 1
        TextBoxUtenteDominioAssociato.TabIndex = Tabulazione : Tabulazione += 1
        TextBoxTelefono.TabIndex = Tabulazione : Tabulazione += 1
        TextBoxEMail.TabIndex = Tabulazione : Tabulazione += 1
        ButtonInviaEMail.TabIndex = Tabulazione : Tabulazione += 1
        TextBoxNotePostazione.TabIndex = Tabulazione : Tabulazione += 1
        ButtonHelp.TabIndex = Tabulazione : Tabulazione += 1
        ButtonSalva.TabIndex = Tabulazione : Tabulazione += 1
        ButtonInviaA.TabIndex = Tabulazione : Tabulazione += 1
        ButtonOK.TabIndex = Tabulazione : Tabulazione += 1
        ButtonAnnulla.TabIndex = Tabulazione

    End Sub
    ''' <summary>
    ''' Replaces the form title, label and OK/Cancel captions with the localised resource strings.
    ''' </summary>
    Sub GlobalizzaControlli()

        Me.Text = My.Resources.Proprietà_postazione
        LabelDescrizionePostazione.Text = My.Resources.Descrizione
        LabelUtenteDominioAssociato.Text = My.Resources.Utente_associato
        LabelTelefono.Text = My.Resources.Telefono
        LabelEMail.Text = My.Resources.eMail
        LabelNotePostazione.Text = My.Resources.Note

        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    ''' <summary>
    ''' Reads the edited values back from the controls and saves them, passing SIDPostazione as is.
    ''' For a new workstation this is GUID_NULLO, and the record is created instead of modified.
    ''' Most of the procedure's other arguments are fixed at empty, False or GUID_NULLO.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' An element with no children is passed, so no custom values are written.
        Dim CustomValues As New System.Xml.Linq.XElement("CustomValues")         ' Elemento vuoto

        Dim SP As New SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        DescrizionePostazione = Trim(TextBoxDescrizionePostazione.Text)
        UtenteDominioAssociato = Trim(TextBoxUtenteDominioAssociato.Text)
        Telefono = Trim(TextBoxTelefono.Text)
        ' The address is lowercased before trimming, so " AbC " is saved as "abc".
        EMail = Trim(LCase(TextBoxEMail.Text))
        NotePostazione = Trim(TextBoxNotePostazione.Text)

        SP.SPPostazioneCreaOModifica(NomeServer, NomeDataBase, _
                        False, _
                        SIDOrganizzazione, _
                        SIDArea, _
                        SIDSito, _
                        SIDBuilding, _
                        SIDPiano, _
                        SIDRoom, _
                        SIDPostazione, _
                        False, _
                        False, _
                        GUID_POSTAZIONE_PREDEFINITA, _
                        "", _
                        "", _
                        DescrizionePostazione, _
                        "", _
                        False, _
                        UtenteDominioAssociato, _
                        Nothing, _
                        Telefono, _
                        "", _
                        "", _
                        "", _
                        "", _
                        "", _
                        EMail, _
                        "", _
                        "", _
                        GUID_NULLO, _
                        GUID_NULLO, _
                        GUID_NULLO, _
                        False, _
                        False, _
                        GUID_NULLO, _
                        GUID_NULLO, _
                        GUID_NULLO, _
                        GUID_NULLO, _
                        GUID_NULLO, _
                        GUID_NULLO, _
                        GUID_NULLO, _
                        GUID_NULLO, _
                        GUID_NULLO, _
                        "", _
                        GUID_NULLO, _
                        "", _
                        GUID_NULLO, _
                        "", _
                        NotePostazione, _
                        DATA_DUMMY, _
                        CustomValues)

        ' On failure the form stays open with the user's edits, so they can correct them and press
        ' OK again.
        If SP.ErroreProcedura = False Then

            ' A new workstation is not renamed here because the node passed in does not represent
            ' it.
            If SIDPostazione <> GUID_NULLO Then
                NodoCorrente.Text = DescrizionePostazione
            End If

            ValoreRitorno = True
            Me.Close()
        Else
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Only resets the result to False; this handler does not close the form itself.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno = False
    End Sub

    ''' <summary>
    ''' Opens the help topic for workstation properties in the shared help file.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim Help As New Help35
        Dim Modulo As New ModuliComuni.ModuliComuni(30)
        Modulo.ShowHelp(Me, Help.HelpFile, CType(HelpNavigator.Topic, String), Help.TPAssetSchedePostazioneProprietà)
    End Sub

    ''' <summary>
    ''' Exports the workstation identified by the stored organisation and workstation GUIDs as XML,
    ''' leaving the choice of file to the shared module.
    ''' </summary>
    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click

        Dim MC As New ModuliComuni.ModuliComuni(ConnectionTimeOut)

        MC.SalvaOggettoPostazioneXML(NomeServer, NomeDataBase, SIDOrganizzazione, SIDPostazione)

    End Sub
    ''' <summary>
    ''' Exports the record to a file and attaches it to a new Outlook mail through late-bound COM
    ''' automation. Item type 0 is a mail item and attachment type 1 embeds the file by value.
    ''' Display leaves the message open for the user to address and send. Only the Outlook steps are
    ''' inside the Try, so an export failure is not reported by this handler's message box.
    ''' </summary>
    Private Sub ButtonInviaA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInviaA.Click

        Dim MC As New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        Dim Nomefileoutput As String = ""
        Dim Outlook_object As Object
        Dim Outlook_Message As Object
        Dim Outlook_Version As Int16

        Nomefileoutput = MC.SalvaOggettoPostazioneXMLPerAllegatoMail(NomeServer, NomeDataBase, SIDOrganizzazione, SIDPostazione, DescrizionePostazione)

        Try
            Outlook_object = CreateObject("Outlook.application")
            ' The Outlook version is read from the MAPI namespace's application object.
            Outlook_Version = Val(Outlook_object.GetNameSpace("MAPI").Application.Version)

            Outlook_Message = Outlook_object.createitem(0) ' create a message
            Outlook_Message.Subject = My.Resources.Invio_postazione & " " & DescrizionePostazione
            Call Outlook_Message.Attachments.Add(Nomefileoutput, 1)
            Call Outlook_Message.Display

        Catch ex As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

    End Sub
    ''' <summary>
    ''' Uses the address currently typed in the text box rather than the saved EMail field, so
    ''' unsaved edits are honoured; the shell opens the default mail client for the mailto URI.
    ''' </summary>
    Private Sub ButtonInviaEMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInviaEMail.Click

        If Trim(TextBoxEMail.Text) <> "" Then
            Process.Start("mailto:" & Trim(TextBoxEMail.Text))
        End If

    End Sub

End Class
