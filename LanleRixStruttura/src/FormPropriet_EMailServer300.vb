' A modal dialog that edits the outgoing mail settings kept in the ConfigurazioneMail table of a
' chosen SQL Server database. The caller opens it through ShowDialogConDati, which stores the
' connection data in fields and fills the controls through CaricaDati before the dialog is shown.
' The Load handler then sets the localized captions and the tab order. OK reads the controls back
' into the fields and saves them through SPServerConfiguraMail, closing only when no error is
' reported. The help button opens a help topic.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports System.Data.SqlClient

Public Class FormProprietàEMailServer300

    ''' <summary>
    ''' Only ShowDialogConDati sets these connection fields, and both CaricaDati and ButtonOK_Click
    ''' build their database access from them, so the form must be opened through that method.
    ''' </summary>
    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Int16
    Private VersioneDataBase As Version

    ' Parametri server della corrica
    ' ----------------------------------------------
    Private SMTPServer As String = ""
    ''' <summary>
    ''' These defaults of 25 and 10 match the fallback values CaricaDati puts in the controls when
    ''' the table has no row or a stored value is rejected.
    ''' </summary>
    Private SMTPPort As Int16 = 25
    Private SMTPUser As String = ""
    ''' <summary>
    ''' Both values are read from the table but no control shows them, and ButtonOK_Click sets both
    ''' to empty strings before saving.
    ''' </summary>
    Private SMTPPassword As String = ""

    ' Invia da
    ' ----------------------------------------------
    Private SMTPInviaDaIndirizzo As String = ""
    Private SMTPInviaDaDisplayAs As String = ""

    ' Manutenzione del db
    Private SMTPGiorniDurataLog As Int16 = 10

    ''' <summary>
    ''' The order matters: the fields are assigned first because CaricaDati connects with them, and
    ''' the data is loaded before ShowDialog so the controls already hold the stored values when the
    ''' form appears.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, _
                                 ByVal ConnTimeOut As Int16, _
                                 ByVal VersioneDB As Version)

        ' Memorizza le proprietà al interno delle variabili globali
        ' --------------------------------------------------------
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = VersioneDB

        ' Carica i dati all'interno dell'interfaccia grafica
        ' --------------------------------------------------------
        CaricaDati()

        ' ShowDialog blocks until the form closes, and the Load event fires inside this call,
        ' after CaricaDati has already filled the controls.
        ShowDialog()

    End Sub

    ''' <summary>
    ''' The captions are set here rather than in the designer, so they follow the current culture's
    ''' resources.
    ''' </summary>
    Private Sub FormGestioneEMail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim TabIndex As Integer

        ' Globalizza gli oggetti 
        ' -------------------------------------------------------------------
        GlobalizzaControlli()

        ' aggiorna altre proprietà di appearance
        ' -------------------------------------------------------------------
        LabelSMTPNomeServer.BackColor = Color.Transparent
        LabelSMTPPort.BackColor = Color.Transparent
        LabelSMTPInviaDaIndirizzo.BackColor = Color.Transparent
        LabelSMTPInviaDaDisplayAs.BackColor = Color.Transparent
        LabelSMTPGiorniDurataLog.BackColor = Color.Transparent

        ' imposta il fuoco
        ' ----------------------------------------------------------
        TabIndex = 0
        TextBoxSMTPNomeServer.TabIndex = TabIndex
        TabIndex = TabIndex + 1
        NumericUpDownSMTPPort.TabIndex = TabIndex
        TabIndex = TabIndex + 1
        TextBoxSMTPInviaDaIndirizzo.TabIndex = TabIndex
        TabIndex = TabIndex + 1
        TextBoxSMTPInviaDaDisplayAs.TabIndex = TabIndex
        TabIndex = TabIndex + 1
        NumericUpDownGiorniDurataLog.TabIndex = TabIndex
        TabIndex = TabIndex + 1
        ButtonHelp.TabIndex = TabIndex
        TabIndex = TabIndex + 1
        ButtonOK.TabIndex = TabIndex
        TabIndex = TabIndex + 1
        ButtonAnnulla.TabIndex = TabIndex


    End Sub

    ''' <summary>
    ''' Each caption comes from the resource file, so adding a language needs only new resource
    ''' entries.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        ' Questo Form
        ' -------------------------------------------------------------------------------------
        Me.Text = My.Resources.Resources.Configurazione_eMail

        ' Parametri del server della corrica
        ' -------------------------------------------------------------------------------------
        LabelSMTPNomeServer.Text = My.Resources.Resources.Nome_server_SMTP
        LabelSMTPPort.Text = My.Resources.Resources.Porta_SMTP

        ' Invia da
        ' -------------------------------------------------------------------------------------
        LabelSMTPInviaDaIndirizzo.Text = My.Resources.Resources.Invia_da & _
                                         " (" & My.Resources.Resources.indirizzo & ")"
        LabelSMTPInviaDaDisplayAs.Text = My.Resources.Resources.Invia_da & _
                                         " (" & My.Resources.Resources.mostra_come & ")"

        ' Gestione del server di posta
        ' -------------------------------------------------------------------------------------
        LabelSMTPGiorniDurataLog.Text = My.Resources.Resources.Giorni_di_permanenza_dei_messaggi_nel_log_errori

        ' bottoni comuni
        ' -------------------------------------------------------------------------
        ButtonOK.Text = My.Resources.Resources.OK
        ButtonAnnulla.Text = My.Resources.Resources.Annulla

    End Sub

    ''' <summary>
    ''' Opens its own connection, reads the first row of ConfigurazioneMail into the fields and the
    ''' controls, and closes the connection. Any error is shown in a message box, and the method
    ''' returns with the controls unchanged.
    ''' </summary>
    Public Sub CaricaDati()
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Stringa As String

        Dim rec As SqlDataReader
        Dim ErrorStatus As Boolean
        Dim DescrizioneErrore As String = ""
        Dim Query As String = ""

        ' This SP instance only builds the connection string from the stored server, database and
        ' timeout.
        Dim LogiXSP As New SP(ConnectionTimeOut)

        ' Connessione al database
        ' -------------------------------------------------------------------------
        Stringa = LogiXSP.StringaConnessione(NomeServer, NomeDataBase)
        Connessione = New SqlConnection(Stringa)

        ' When the connection fails, the message is shown and the method exits, so the dialog
        ' still opens, showing the designer's initial values.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErrorStatus = True
            DescrizioneErrore = ex.Message
        End Try
        If ErrorStatus = True Then
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            Exit Sub
        End If

        ' Query per estrarre i dati 
        ' ------------------------------------------------------------------
        Query = "Select SMTPServer, SMTPPort, SMTPUser, SMTPPassword,"
        Query = Query & " SMTPInviaDaIndirizzo, SMTPInviaDaDisplayAs, SMTPGiorniDurataLog"
        Query = Query & " from ConfigurazioneMail"
        ' The query has no filter, so the table is expected to hold a single configuration row;
        ' any further rows are ignored.
        Comando = New SqlCommand(Query, Connessione)

        Try
            rec = Comando.ExecuteReader()
        Catch ex As Exception
            ErrorStatus = True
            DescrizioneErrore = ex.Message
        End Try
        If ErrorStatus = True Then
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ' The connection is already open here, so it is closed before leaving.
            Connessione.Close()
            Exit Sub
        End If

        With rec

            ' carica i dati dalla tabella
            ' -------------------------------------------------------------
            If .HasRows = True Then
                .Read()

                ' Parametri server della corrica
                ' ----------------------------------------------
                SMTPServer = Trim(.GetString(0))
                SMTPPort = .GetInt16(1)
                SMTPUser = Trim(.GetString(2))
                SMTPPassword = Trim(.GetString(3))

                ' Invia da
                ' ----------------------------------------------
                SMTPInviaDaIndirizzo = Trim(.GetString(4))
                SMTPInviaDaDisplayAs = Trim(.GetString(5))

                ' Manutenzione del db
                SMTPGiorniDurataLog = .GetInt16(6)

                ' Carica nei comandi
                ' ------------------------------------------------------------
                TextBoxSMTPNomeServer.Text = SMTPServer


                ' Setting Value outside the control's Minimum and Maximum throws
                ' ArgumentOutOfRangeException, which is caught so an out-of-range stored port
                ' falls back to 25; the log-days control below falls back to 10 the same way.
                Try
                    NumericUpDownSMTPPort.Value = SMTPPort
                Catch ex As Exception
                    NumericUpDownSMTPPort.Value = 25
                End Try
                TextBoxSMTPInviaDaIndirizzo.Text = SMTPInviaDaIndirizzo
                TextBoxSMTPInviaDaDisplayAs.Text = SMTPInviaDaDisplayAs
                Try
                    NumericUpDownGiorniDurataLog.Value = SMTPGiorniDurataLog
                Catch ex As Exception
                    NumericUpDownGiorniDurataLog.Value = 10
                End Try
            Else
                ' Parametri server della corrica
                ' ----------------------------------------------
                TextBoxSMTPNomeServer.Text = ""
                ' No configuration row exists yet, so the controls get the defaults 25 and 10, and
                ' saving with OK supplies the first values.
                NumericUpDownSMTPPort.Value = 25

                ' Invia da
                ' ----------------------------------------------
                TextBoxSMTPInviaDaIndirizzo.Text = ""
                TextBoxSMTPInviaDaDisplayAs.Text = ""

                ' Manutenzione del db
                NumericUpDownGiorniDurataLog.Value = 10
            End If

            ' chiude l'oggetto
            ' ---------------------------------------------------------
            .Close()

        End With

        ' Chiude la connessione
        ' ---------------------------------------------------------
        Connessione.Close()

    End Sub

    ''' <summary>
    ''' Copies the controls into the fields, saves them through the stored procedure wrapper and
    ''' closes only on success. Any failure leaves the dialog open with the user's input intact.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim LogiXSP As New SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' Parametri server della corrica
        ' ----------------------------------------------
        SMTPServer = Trim(TextBoxSMTPNomeServer.Text)
        Try
            ' NumericUpDown.Value is a Decimal, and CShort throws OverflowException above 32767
            ' (for example, port 40000), so the save is aborted with a message.
            SMTPPort = CShort(NumericUpDownSMTPPort.Value)
        Catch ex As OverflowException
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            Exit Sub
        End Try
        ' User and password are always saved as empty strings, whatever was loaded from the table.
        SMTPUser = ""
        SMTPPassword = ""

        ' Invia da
        ' ----------------------------------------------
        SMTPInviaDaIndirizzo = Trim(TextBoxSMTPInviaDaIndirizzo.Text)
        SMTPInviaDaDisplayAs = Trim(TextBoxSMTPInviaDaDisplayAs.Text)

        ' Manutenzione del db
        SMTPGiorniDurataLog = CShort(NumericUpDownGiorniDurataLog.Value)

        ' Esegue la procedura di salvataggio
        ' ------------------------------------------------------------------------
        LogiXSP.SPServerConfiguraMail(NomeServer, NomeDataBase, False, SMTPServer, _
                                      SMTPPort, SMTPUser, SMTPPassword, False, False, _
                                      SMTPInviaDaIndirizzo, SMTPInviaDaDisplayAs, _
                                      SMTPGiorniDurataLog, _
                                      False)

        ' gestione dell'errore
        ' -------------------------------------------------------------------------------
        If LogiXSP.ErroreProcedura = True Then
            ' The wrapper reports failure through ErroreProcedura and DescrizioneErrore, so the
            ' result is checked here. Exiting keeps the dialog open so the values can be corrected
            ' and OK pressed again.
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            Exit Sub
        End If

        ' chiude il dialog
        ' ------------------------------------------------------------------------
        Me.Close()
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim H As New Help35()
        Dim MC As New ModuliComuni.ModuliComuni(30)
        ' Opens the help file at the mail-management topic, with this form as the owner window.
        MC.ShowHelp(Me, H.HelpFile, CInt(HelpNavigator.Topic), H.TPStrumentiGestioneEMail)
    End Sub
End Class
