' A form that shows and edits one workstation's description, phone number and e-mail address. The
' caller passes the connection settings and the GUIDs of the workstation's place in the hierarchy
' to ShowDialogConDati. That method stores them in fields, reads the current row from Postazioni,
' fills the text boxes and shows the form modally. The button handlers then reuse those fields. OK
' writes the edited values back through SPPostazioneCreaOModifica and sets ValoreRitorno only when
' that succeeds, and ShowDialogConDati returns that flag after the dialog closes. Save and Send-to
' pass the same GUIDs to ModuliComuni to produce an XML export, and Send-to attaches that export
' to a new mail item.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Partial Public Class FormProprietàPostazione250
    '--------------------------------------------------------------------------------
    Private ValoreRitorno As Boolean
    ''' <summary>
    ''' Connection settings are set only by ShowDialogConDati and then reused by the OK, Save and
    ''' Send-to handlers, so the handlers depend on that method having run first.
    ''' </summary>
    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short
    ''' <summary>
    ''' Only the organization and workstation GUIDs identify the row when loading. All seven GUIDs
    ''' are passed to the save procedure on OK.
    ''' </summary>
    Private SIDOrganizzazione As System.Guid
    Private SIDArea As System.Guid
    Private SIDSito As System.Guid
    Private SIDBuilding As System.Guid
    Private SIDPiano As System.Guid
    Private SIDRoom As System.Guid
    Private SIDPostazione As System.Guid
    ''' <summary>
    ''' These hold the values loaded from the database. OK overwrites them with the edited text, and
    ''' the description also becomes the mail subject and the ByRef result.
    ''' </summary>
    Private DescrizionePostazione As String
    Private Telefono As String
    Private EMail As String
    '--------------------------------------------------------------------------------
    Friend Function ShowDialogConDati( _
    ByVal Server As String, _
    ByVal DataBase As String, _
    ByVal ConnTimeOut As Short, _
    ByVal Organizzazione As System.Guid, _
    ByVal Area As System.Guid, _
    ByVal Sito As System.Guid, _
    ByVal Building As System.Guid, _
    ByVal Piano As System.Guid, _
    ByVal Room As System.Guid, _
    ByVal Postazione As System.Guid, _
    ByRef NuovaDescrizione As String) As Boolean
        '
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        '
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        '
        SIDOrganizzazione = Organizzazione
        SIDArea = Area
        SIDSito = Sito
        SIDBuilding = Building
        SIDPiano = Piano
        SIDRoom = Room
        SIDPostazione = Postazione
        '
        Dim Connessione As New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        ' ErrKO starts False. Any failure while opening or reading sets it, and its message is
        ' shown in a message box instead of the dialog.
        Dim ErrKO As Boolean
        Dim ErrDescription As String = Nothing
        '
        Dim Comando As SqlClient.SqlCommand
        Dim Tabella As SqlClient.SqlDataReader = Nothing
        Dim Istruzione As String

        ' A failed Open is caught instead of propagating, so the method still returns and
        ' ValoreRitorno keeps its current value.
        Try
            Connessione.Open()
        Catch EX As System.Exception
            ErrKO = True
            ErrDescription = EX.Message
        End Try

        If Not ErrKO Then
            '
            Istruzione = "Select DescrizionePostazione, Telefono, EMail"
            Istruzione = Istruzione & " from Postazioni"
            Istruzione = Istruzione & " where SIDOrganizzazione = @SIDOrganizzazione"
            Istruzione = Istruzione & "   and SIDPostazione = @SIDPostazione"
            '
            Comando = New SqlClient.SqlCommand(Istruzione, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
            '
            Try
                Tabella = Comando.ExecuteReader()
            Catch EX As System.Exception
                ErrKO = True
                ErrDescription = EX.Message
            End Try
            '
            If Not ErrKO Then
                With Tabella
                    ' Only the first matching row is read. With no row, the dialog is never shown
                    ' and the caller gets the current ValoreRitorno.
                    If .HasRows Then
                        .Read()
                        ' Surrounding spaces are trimmed before the values reach the text boxes
                        ' and fields.
                        DescrizionePostazione = Trim(.GetString(0))
                        Telefono = Trim(.GetString(1))
                        EMail = Trim(.GetString(2))
                        '
                        Me.TextBoxDescrizionePostazione.Text = DescrizionePostazione
                        Me.TextBoxTelefono.Text = Telefono
                        Me.TextBoxEMail.Text = EMail
                        '
                        Me.ShowDialog()
                    Else
                        MsgBox(My.Resources.La_postazione_selezionata_non_esiste, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    ' The reader is closed before the connection is closed below, in both the
                    ' found and not-found cases.
                    .Close()
                End With
            Else
                MsgBox(ErrDescription, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            Connessione.Close()
        Else
            MsgBox(ErrDescription, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        '
        NuovaDescrizione = DescrizionePostazione
        ' NuovaDescrizione receives the last loaded or saved description, or Nothing if none was
        ' loaded on this instance. The returned flag is True only after a successful OK during the
        ' dialog.
        Return ValoreRitorno
    End Function
    '--------------------------------------------------------------------------------
    Private Sub FormProprietàPostazione_Load( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles MyBase.Load
        '
        GlobalizzaControlli()
        '
        Me.LabelDescrizionePostazione.BackColor = System.Drawing.SystemColors.Control
        Me.LabelTelefono.BackColor = System.Drawing.SystemColors.Control
        Me.LabelEMail.BackColor = System.Drawing.SystemColors.Control

        ' j gives the controls consecutive tab indexes 0 to 7 in this order: description, phone,
        ' e-mail, Help, Save, Send-to, OK, Cancel.
        Dim j As Integer
        j = 0
        Me.TextBoxDescrizionePostazione.TabIndex = j 'Impostiamo il primo controllo per la sequenza del TAB
        j = j + 1
        Me.TextBoxTelefono.TabIndex = j
        j = j + 1
        Me.TextBoxEMail.TabIndex = j
        j = j + 1
        Me.ButtonHelp.TabIndex = j
        j = j + 1
        Me.ButtonSalva.TabIndex = j
        j = j + 1
        Me.ButtonInviaA.TabIndex = j
        j = j + 1
        Me.ButtonOK.TabIndex = j
        j = j + 1
        Me.ButtonAnnulla.TabIndex = j
        '
    End Sub
    '--------------------------------------------------------------------------------
    Public Sub GlobalizzaControlli()
        '
        Me.Text = My.Resources.Proprietà_postazione
        ' Captions come from the resources, so they follow the current UI culture. The Help, Save
        ' and Send-to buttons are not relabeled here.
        Me.LabelDescrizionePostazione.Text = My.Resources.Descrizione
        Me.LabelTelefono.Text = My.Resources.Telefono
        Me.LabelEMail.Text = My.Resources.eMail
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla
        '
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub ButtonOK_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles ButtonOK.Click
        '
        Dim CustomAttributes As XElement
        ' Unlike the loading code, SP is built here with server, database and timeout together.
        Dim SP As LanleRix.StoredProcedures.SP
        '
        CustomAttributes = New XElement("CustomValues")
        '
        SP = New LanleRix.StoredProcedures.SP(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut)
        '
        Me.DescrizionePostazione = Trim(Me.TextBoxDescrizionePostazione.Text)
        ' The text box contents replace the values loaded in ShowDialogConDati, so the save uses
        ' what the user edited.
        Me.Telefono = Trim(Me.TextBoxTelefono.Text)
        ' The address is trimmed like the other two fields and also lowercased.
        Me.EMail = LCase(Trim(Me.TextBoxEMail.Text))
        '
        SP.SPPostazioneCreaOModifica( _
            Me.NomeServer, _
            Me.NomeDataBase, _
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
            GUID_NULLO, _
            "", _
            "", _
            DescrizionePostazione, _
            "", _
            False, _
            "", _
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
            "", _
            DATA_DUMMY, _
            CustomAttributes)
        '
        If Not SP.ErroreProcedura Then
            ' The flag is set before Close so that ShowDialogConDati, resuming after ShowDialog,
            ' returns True. On failure the form stays open with the user's edits.
            ValoreRitorno = True
            Me.Close()
        Else
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        '
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub ButtonAnnulla_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' Clearing the flag makes ShowDialogConDati report no saved change for this dialog.
        ValoreRitorno = False
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub ButtonHelp_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles ButtonHelp.Click
        '
        Dim Help01 As LanleRix.StoredProcedures.Help35
        Dim Moduli As LanleRix.ModuliComuni.ModuliComuni
        '
        Help01 = New LanleRix.StoredProcedures.Help35
        ' This handler builds ModuliComuni with a fixed 30, while the Save and Send-to handlers
        ' pass ConnectionTimeOut.
        Moduli = New LanleRix.ModuliComuni.ModuliComuni(30)
        ' Opens the TPAssetSchedePostazioneProprietà topic from Help35's help file, with this form
        ' as the owner.
        Moduli.ShowHelp(Me, Help01.HelpFile, CInt(&H80000001), Help01.TPAssetSchedePostazioneProprietà)
        '
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub ButtonSalva_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles ButtonSalva.Click
        '
        Dim Moduli As LanleRix.ModuliComuni.ModuliComuni
        '
        Moduli = New LanleRix.ModuliComuni.ModuliComuni(Me.ConnectionTimeOut)
        ' The export is identified only by the organization and workstation GUIDs and uses the
        ' connection settings kept from ShowDialogConDati.
        Moduli.SalvaOggettoPostazioneXML(Me.NomeServer, Me.NomeDataBase, SIDOrganizzazione, SIDPostazione)
        '
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub ButtonInviaA_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles ButtonInviaA.Click
        '
        Dim Moduli As LanleRix.ModuliComuni.ModuliComuni
        Dim MioOggetto As Object
        Dim AttachbyMailxml As Object
        Dim NomeFile As String
        '
        Moduli = New LanleRix.ModuliComuni.ModuliComuni(Me.ConnectionTimeOut)
        NomeFile = ""
        '
        NomeFile = Moduli.SalvaOggettoPostazioneXMLPerAllegatoMail(Me.NomeServer, Me.NomeDataBase, SIDOrganizzazione, SIDPostazione, DescrizionePostazione)
        '
        Try
            ' The object is late bound, so any failure, including a missing mail application, is
            ' caught below and reported.
            MioOggetto = CreateObject("Outlook.application") ' apertura outlook esistente
            Dim Versione As Short
            Versione = CShort(Val(MioOggetto.GetNameSpace("MAPI").Application.Version))
            AttachbyMailxml = MioOggetto.createitem(0) ' 0 = olMailItem 'apertura form mail
            '
            AttachbyMailxml.Subject = My.Resources.Invio_postazione & " " & Me.DescrizionePostazione
            AttachbyMailxml.Attachments.Add(NomeFile, 1) ' 1 = olByValue
            '
            AttachbyMailxml.Display()

        Catch EX1 As System.Exception
            ' The message box shows the resource text followed by the exception message. The mail
            ' item is only displayed, so the user still has to send it.
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & EX1.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub
End Class
'================================================================================
