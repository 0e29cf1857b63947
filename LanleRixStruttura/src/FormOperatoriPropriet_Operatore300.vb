' Shows and edits the description, e-mail and phone of one operator in one support group of one
' organization, and relabels a tree node after a save. ShowDialogConDati stores the connection
' settings, the node and the three identifiers in fields, then opens the form modally. Load sets
' label texts and tab order, then CaricaDati reads the operator's row and login into fields and
' text boxes. OK trims the edited texts and passes them, with the login read earlier, to
' SPOperatoreCreaOModifica_ASYNC. A load failure shows a message and closes the form.
Imports System.Data.SqlClient
Imports LanleRix.Forms.FunzioniComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.StoredProcedures.Help30

Public Class FormOperatoriProprietàOperatore300

    ''' <summary>
    ''' Tree node whose Text is rewritten as "description (login)" after a successful save, so the
    ''' caller's tree shows the edit without a reload.
    ''' </summary>
    Dim NodoPadre As TreeNode
    Dim NomeServer As String, NomeDataBase As String
    Dim ConnectionTimeOut As Short
    Dim VersioneDataBase As Version
    Dim DescrizioneOperatore As String, EMailOperatore As String
    Dim TelefonoOperatore As String, LoginOperatore As String
    ''' <summary>
    ''' These three identifiers select the single row read in CaricaDati. They stay Guid.Empty if
    ''' the form is shown without ShowDialogConDati.
    ''' </summary>
    Dim SIDOrganizzazione As Guid, SIDGruppoSupporto As Guid, SIDOperatore As Guid


    ''' <summary>
    ''' Use this entry point rather than ShowDialog, because Load and CaricaDati read the fields it
    ''' sets before the form appears.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal VersioneDB As Version, ByVal Nodo As TreeNode, ByVal Organizzazione As Guid, ByVal GruppoSupporto As Guid, ByVal Operatore As Guid)

        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = VersioneDB
        NodoPadre = Nodo
        SIDOrganizzazione = Organizzazione
        SIDGruppoSupporto = GruppoSupporto
        SIDOperatore = Operatore

        ' Blocks until the form closes. Load, and so CaricaDati, runs inside this call.
        ShowDialog()

    End Sub


    Private Sub FormOperatoriProprietàOperatore_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' ****
        ' Effettua la configurazione della Form
        GlobalizzaControlli()

        ' ***
        ' Utilizzati per il TAB INDEX
        Dim i As Integer = 0

        LabelDescrizioneOperatore.BackColor = Color.Transparent
        LabelEMailOperatore.BackColor = Color.Transparent
        LabelTelefonoOperatore.BackColor = Color.Transparent

        TextBoxDescrizioneOperatore.TabIndex = i : i += 1
        TextBoxEMailOperatore.TabIndex = i : i += 1
        TextBoxTelefonoOperatore.TabIndex = i : i += 1

        ButtonHelp.TabIndex = i : i += 1
        ButtonOK.TabIndex = i : i += 1
        ButtonAnnulla.TabIndex = i

        ' ****
        ' Carica i dati dell'Operatore
        CaricaDati()

    End Sub


    ''' <summary>
    ''' All visible captions come from resources, so they follow the UI culture. ButtonHelp's text
    ''' is not set here.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Proprietà_operatore
        LabelDescrizioneOperatore.Text = My.Resources.Descrizione_operatore
        LabelEMailOperatore.Text = My.Resources.eMail
        LabelTelefonoOperatore.Text = My.Resources.Telefono

        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub


    Public Sub CaricaDati()

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim Variabili As SP

        ' *** carica i dati dell'Operatore selezionato
        Dim Query As String

        Variabili = New SP(ConnectionTimeOut)
        ' The connection string is built from the server and database names, and the timeout is
        ' passed when Variabili is constructed.
        Connessione = New SqlConnection(Variabili.StringaConnessione(NomeServer, NomeDataBase))
        ' An Open failure is caught rather than thrown. Its message is kept for the MsgBox in the
        ' outer Else.
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            DescrizioneErrore = ex.Message
        End Try
        If Not Errore Then

            ' suser_sname turns the stored SIDOperatoreNT into a login name, which is column 3.
            Query = "Select DescrizioneOperatore, EMailOperatore, TelefonoOperatore, suser_sname(SIDOperatoreNT)"
            Query = Query & " from GruppiSupportoOperatori"
            Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"
            Query = Query & "   and SIDGruppoSupporto = @SIDGruppoSupporto"
            Query = Query & "   and SIDOperatore = @SIDOperatore"

            Comando = New SqlCommand(Query, Connessione)
            ' Each identifier is sent as its string form.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDGruppoSupporto", SIDGruppoSupporto.ToString)
            Comando.Parameters.AddWithValue("@SIDOperatore", SIDOperatore.ToString)
            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                DescrizioneErrore = ex.Message
            End Try
            If Not Errore Then

                With Reader

                    ' Only the first row is read. With no rows, the text boxes stay empty and
                    ' LoginOperatore stays Nothing.
                    If .HasRows Then
                        .Read()
                        ' Trim drops surrounding spaces, so " Help desk " is stored and shown as
                        ' "Help desk".
                        DescrizioneOperatore = Trim(.GetString(0))
                        EMailOperatore = Trim(.GetString(1))
                        TelefonoOperatore = Trim(.GetString(2))
                        ' Only the login column is guarded. suser_sname returns NULL when the SID
                        ' cannot be resolved, and GetString throws on NULL. The placeholder then
                        ' shows up in the node label; the save sends an empty login instead.
                        Try
                            LoginOperatore = Trim(.GetString(3))
                        Catch ex As Exception
                            LoginOperatore = "---\---"
                        End Try

                        ' *** Mostra il risultato
                        TextBoxDescrizioneOperatore.Text = DescrizioneOperatore
                        TextBoxEMailOperatore.Text = EMailOperatore
                        TextBoxTelefonoOperatore.Text = TelefonoOperatore

                    End If

                End With

            Else

                ' A failed query, like a failed connection, shows a message and closes the dialog.
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Me.Close()

            End If

            ' Reached after both the successful read and the failed query.
            Connessione.Close()

        Else
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Me.Close()

        End If

    End Sub


    ''' <summary>
    ''' Closes without saving. Edits in the text boxes are discarded and the node keeps its text.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        Me.Close()

    End Sub


    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim Variabili As New SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' The fields are overwritten with the edited, trimmed texts. The node label below
        ' therefore uses the new description.
        DescrizioneOperatore = Trim(TextBoxDescrizioneOperatore.Text)
        EMailOperatore = Trim(TextBoxEMailOperatore.Text)
        TelefonoOperatore = Trim(TextBoxTelefonoOperatore.Text)
        ' The procedure is given the login read in CaricaDati and never SIDOperatore, so the login
        ' must be loaded before OK is pressed. The placeholder of an unresolved login never reaches
        ' it: an empty login is sent, as FormOperatoriProprietàOperatore350 does.
        Variabili.SPOperatoreCreaOModifica_ASYNC(NomeServer, NomeDataBase, False, _
                                           SIDOrganizzazione, _
                                           FunzioniRentador.GUID_NULLO, FunzioniRentador.GUID_NULLO, _
                                           SIDGruppoSupporto, _
                                           If(LoginOperatore = "---\---", "", LoginOperatore), _
                                           DescrizioneOperatore, False, _
                                           EMailOperatore, TelefonoOperatore)
        ' On error the form stays open with the user's edits, so OK can be retried or the form
        ' cancelled.
        If Not Variabili.ErroreProcedura Then
            ' *** Aggiorna la Descrizione dell'Operatore nel Nodo
            NodoPadre.Text = DescrizioneOperatore & " (" & LoginOperatore & ")"
            Me.Close()
        Else
            MsgBox(Variabili.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub


    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        Dim VariabiliHelp As New Help35()
        ' The help file and topic come from Help35. ShowHelp opens that topic over this form.
        Dim FunzioniComuni As New ModuliComuni.ModuliComuni(30)

        FunzioniComuni.ShowHelp(CType(Me, Control), VariabiliHelp.HelpFile, CStr(HelpNavigator.Topic), VariabiliHelp.TPHelpDeskRuoliGruppiSupportoEOperatori)

    End Sub


End Class
