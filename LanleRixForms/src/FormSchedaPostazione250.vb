' Shows a modal dialog for viewing and editing a workstation's description, phone and e-mail, and
' tells the caller whether the user saved it. The caller invokes ShowDialogConDati, which stores
' the server, database, timeout and chain of location GUIDs in form fields. It then loads the
' existing record when the workstation GUID is not GUID_NULLO, and opens the dialog only if no
' connection or query error occurred. The OK handler reuses those same fields to call the
' create-or-modify stored procedure and, on success, renames the tree node passed in and sets the
' return flag. The other buttons export the record to XML, attach it to an Outlook mail, or open
' help.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Public Class FormSchedaPostazione250

    ''' <summary>
    ''' Value handed back by ShowDialogConDati once the dialog closes: it starts False, only a
    ''' successful OK sets it True, and Annulla resets it to False.
    ''' </summary>
    Private ValoreRitorno As Boolean

    Dim NomeServer As String = ""
    Dim NomeDataBase As String = ""
    Dim ConnectionTimeOut As Short

    Dim SIDOrganizzazione As System.Guid
    Dim SIDArea As System.Guid
    Dim SIDSito As System.Guid
    Dim SIDBuilding As System.Guid
    Dim SIDPiano As System.Guid
    Dim SIDRoom As System.Guid
    Dim SIDPostazione As System.Guid

    Dim DescrizionePostazione As String = ""
    Dim Telefono As String = ""
    Dim EMail As String = ""

    ''' <summary>
    ''' Reference to the caller's tree node, kept so the OK handler can rename it after saving an
    ''' existing workstation.
    ''' </summary>
    Dim NodoCorrente As TreeNode

    ''' <summary>
    ''' Returns False without ever showing the form if opening the connection or running the query
    ''' throws. A missing row only shows a message, and the dialog still opens with the text boxes
    ''' left unfilled.
    ''' </summary>
    Friend Function ShowDialogConDati( _
                    ByVal Server As String, _
                    ByVal DataBase As String, _
                    ByVal ConnTimeOut As Int16, _
                    ByVal Organizzazione As System.Guid, _
                    ByVal Area As System.Guid, _
                    ByVal Sito As System.Guid, _
                    ByVal Building As System.Guid, _
                    ByVal Piano As System.Guid, _
                    ByVal Room As System.Guid, _
                    ByVal Postazione As System.Guid, _
                    ByRef NodoPostazione As TreeNode _
                    ) As Boolean

        Dim CnPostazione As SqlConnection
        Dim CmPostazione As SqlCommand
        Dim DRPostazione As SqlDataReader = Nothing

        Dim ErroreLocale As Boolean = False
        Dim StringaErrore As String = ""
        Dim StringaSQL As String = ""

        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut

        ' Constructed with the timeout only; here it is used just to build the connection string.
        Dim StoredProc As New SP(ConnectionTimeOut)

        SIDOrganizzazione = Organizzazione
        SIDArea = Area
        SIDSito = Sito
        SIDBuilding = Building
        SIDPiano = Piano
        SIDRoom = Room
        SIDPostazione = Postazione
        NodoCorrente = NodoPostazione

        ' GUID_NULLO means a new workstation: nothing is read, the boxes get a default description
        ' and blanks, and the later save creates the record.
        If SIDPostazione <> GUID_NULLO Then

            CnPostazione = New SqlConnection(StoredProc.StringaConnessione(NomeServer, NomeDataBase))

            Try
                CnPostazione.Open()
            Catch ex As Exception
                ErroreLocale = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreLocale Then

                StringaSQL = "Select DescrizionePostazione, Telefono, EMail"
                StringaSQL = StringaSQL & " from Postazioni"
                ' The row must match both the organization and the workstation GUID, and both are
                ' passed as parameters.
                StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and SIDPostazione = @SIDPostazione"

                CmPostazione = New SqlCommand(StringaSQL, CnPostazione)
                CmPostazione.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                CmPostazione.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)

                Try
                    DRPostazione = CmPostazione.ExecuteReader
                Catch ex As Exception
                    ErroreLocale = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreLocale Then
                    With DRPostazione
                        ' Only the first matching row is read; its values are trimmed, cached in
                        ' the fields, and shown in the text boxes.
                        If .HasRows Then
                            .Read()
                            DescrizionePostazione = Trim(.GetString(0))
                            Telefono = Trim(.GetString(1))
                            EMail = Trim(.GetString(2))
                            TextBoxDescrizionePostazione.Text = DescrizionePostazione
                            TextBoxTelefono.Text = Telefono
                            TextBoxEMail.Text = EMail
                        Else
                            MsgBox(My.Resources.La_postazione_selezionata_non_esiste, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                        .Close()
                    End With
                Else
                    MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

                ' Reached on both the success and the query-error paths, after the reader has been
                ' closed.
                CnPostazione.Close()

            Else
                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            TextBoxDescrizionePostazione.Text = My.Resources.Nuova_postazione
            TextBoxTelefono.Text = ""
            TextBoxEMail.Text = ""
        End If


        ' The error flag decides whether the dialog appears; if it is set, the default False of
        ' ValoreRitorno is returned.
        If Not ErroreLocale Then
            ShowDialog()
        End If

        Return ValoreRitorno

    End Function

    ''' <summary>
    ''' Localizes the captions, then numbers the tab order from 0 to 7: description, phone, e-mail,
    ''' Help, Salva, InviaA, OK, Annulla.
    ''' </summary>
    Private Sub FormProprietàPostazione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        GlobalizzaControlli()

        LabelDescrizionePostazione.BackColor = SystemColors.Control
        LabelTelefono.BackColor = SystemColors.Control
        LabelEMail.BackColor = SystemColors.Control

        Dim i As Integer = 0

        TextBoxDescrizionePostazione.TabIndex = i
        i = i + 1
        TextBoxTelefono.TabIndex = i
        i = i + 1
        TextBoxEMail.TabIndex = i
        i = i + 1
        ButtonHelp.TabIndex = i
        i = i + 1
        ButtonSalva.TabIndex = i
        i = i + 1
        ButtonInviaA.TabIndex = i
        i = i + 1
        ButtonOK.TabIndex = i
        i = i + 1
        ButtonAnnulla.TabIndex = i

    End Sub

    Sub GlobalizzaControlli()

        Text = My.Resources.Proprietà_postazione
        LabelDescrizionePostazione.Text = My.Resources.Descrizione
        LabelTelefono.Text = My.Resources.Telefono
        LabelEMail.Text = My.Resources.eMail
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim xe As XElement = <CustomValues></>
        ' Unlike the instance in ShowDialogConDati, this one is built with the server and database
        ' as well as the timeout.
        Dim StoredProc As New SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' The description and phone are trimmed, while the e-mail is converted to lower case
        ' before saving.
        DescrizionePostazione = Trim(TextBoxDescrizionePostazione.Text)
        Telefono = Trim(TextBoxTelefono.Text)
        EMail = LCase(TextBoxEMail.Text)

        ' Only the location chain, workstation GUID, description, phone and e-mail carry form
        ' data. Every other argument is an empty string, GUID_NULLO, False, Nothing, DATA_DUMMY or
        ' the empty CustomValues element.
        StoredProc.SPPostazioneCreaOModifica(NomeServer, NomeDataBase,
                       False, SIDOrganizzazione,
                       SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, False, False,
                       GUID_NULLO, "", "",
                       DescrizionePostazione, "", False, "",
                       Nothing, Telefono, "", "", "", "", "", EMail, "",
                       "", GUID_NULLO, GUID_NULLO, GUID_NULLO, False, False,
                       GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO,
                       "", GUID_NULLO, "", GUID_NULLO, "", "", DATA_DUMMY, xe)

        If Not StoredProc.ErroreProcedura Then

            ' A new workstation has no existing node to rename, so the node text is updated only
            ' when an existing record was edited.
            If SIDPostazione <> GUID_NULLO Then
                NodoCorrente.Text = DescrizionePostazione
            End If

            ValoreRitorno = True

            ' Because ValoreRitorno is already True, ShowDialogConDati returns True. On an error
            ' the form stays open so the user can correct the data and retry.
            Me.Close()

        Else

            MsgBox(StoredProc.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' Sets only the flag; this handler does not close the form itself.
        ValoreRitorno = False
    End Sub


    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        Dim Help30 As New Help35

        Dim ModuliComuni As LanleRix.ModuliComuni.ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(30)
        ModuliComuni.ShowHelp(Me, Help30.HelpFile, HelpNavigator.Topic, Help30.TPAssetSchedePostazioneProprietà)

    End Sub

    Private Sub ButtonSalva_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSalva.Click

        Dim ModuliComuni As LanleRix.ModuliComuni.ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)

        ' Exports using the stored fields, so for a new workstation the GUID passed is GUID_NULLO.
        ModuliComuni.SalvaOggettoPostazioneXML(NomeServer, NomeDataBase, SIDOrganizzazione, SIDPostazione)

    End Sub

    Private Sub ButtonInviaA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInviaA.Click

        Dim ModuliComuni As LanleRix.ModuliComuni.ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
        Dim strTMP As String = ""

        ' The returned string is used as the attachment path below. The subject uses the cached
        ' description, which is the loaded or last-saved value rather than the current text box
        ' content.
        strTMP = ModuliComuni.SalvaOggettoPostazioneXMLPerAllegatoMail(NomeServer, NomeDataBase, SIDOrganizzazione, SIDPostazione, DescrizionePostazione)

        Try
            ' Uses late-bound Outlook automation, so a missing Outlook or any COM failure lands in
            ' the Catch and is shown to the user. Item type 0 is a mail item, and the message is
            ' displayed for the user rather than sent.
            Dim objOutlook = CreateObject("Outlook.application")
            Dim intVerMagg As Short = Val(objOutlook.GetNameSpace("MAPI").Application.Version)
            Dim objOutlookMsg = objOutlook.createitem(0)
            objOutlookMsg.Subject = My.Resources.Invio_postazione & " " & DescrizionePostazione
            objOutlookMsg.Attachments.Add(strTMP, 1)
            objOutlookMsg.Display
        Catch ex As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

    End Sub

End Class
