' Creates a SQL Server database role whose name the user types, by running sp_addrole over a
' SqlClient connection of its own. ShowDialogConDati stores server, database and timeout and shows
' the form modally; ButtonOK_Click later uses those fields to build the connection string through
' SP.StringaConnessione. Exceptions from opening the connection, preparing the command or
' executing it are caught and reported in a single message box. The form closes with ValoreRitorno
' set to True only when none of them occurred.
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni
Imports LanleRix.Forms


Partial Public Class FormNuovoRuoloDataBase
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent.

    End Sub

    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Int16

    ''' <summary>
    ''' Returned by ShowDialogConDati; it becomes True only after sp_addrole ran without an
    ''' exception.
    ''' </summary>
    Private ValoreRitorno As Boolean = False

    Public Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Int16) As Boolean

        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        ShowDialog()
        ShowDialogConDati = ValoreRitorno
    End Function


    Private Sub FormNuovoRuoloDataBase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '
        Dim IndiceTabulazione As Integer
        '
        GlobalizzaControlli()
        '
        LabelNuovoRuolo.BackColor = SystemColors.Control
        '
        TextBoxNuovoRuolo.Text = ""
        '
        IndiceTabulazione = 0
        ' Tab order is the role text box first, then Help, OK and Annulla.
        TextBoxNuovoRuolo.TabIndex = IndiceTabulazione
        IndiceTabulazione = IndiceTabulazione + 1
        ButtonHelp.TabIndex = IndiceTabulazione
        IndiceTabulazione = IndiceTabulazione + 1
        ButtonOK.TabIndex = IndiceTabulazione
        IndiceTabulazione = IndiceTabulazione + 1
        ButtonAnnulla.TabIndex = IndiceTabulazione
    End Sub

    Public Sub GlobalizzaControlli()
        '
        Text = My.Resources.Nuovo_ruolo_SQL
        LabelNuovoRuolo.Text = My.Resources.Nome_ruolo
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
        '
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim NomeRuolo As String
        Dim StringaConnessione As String
        Dim ConnectionDataBase As SqlClient.SqlConnection
        Dim SqlCommandRuolo As SqlClient.SqlCommand
        Dim CreaRuoloSQL As String
        Dim ErroreStr As String
        Dim ErroreWarning As Boolean
        Dim ErroreInfo As Boolean
        Dim SP As SP

        ' This SP is built from the timeout alone and is used here only to produce the connection
        ' string.
        SP = New SP(ConnectionTimeOut)
        '
        NomeRuolo = Trim(TextBoxNuovoRuolo.Text)
        '
        StringaConnessione = SP.StringaConnessione(NomeServer, NomeDataBase)
        ConnectionDataBase = New SqlClient.SqlConnection(StringaConnessione)
        Try
            ' A failed open sets ErroreInfo and skips all command work, so Close is called only on
            ' a connection that actually opened.
            ConnectionDataBase.Open()
        Catch eccezioneGenerica As Exception
            ErroreInfo = True
            ErroreStr = eccezioneGenerica.Message
        End Try
        If Not ErroreInfo Then
            ' The role name travels as a parameter rather than being pasted into the SQL text, so
            ' quotes or spaces in it reach sp_addrole as data.
            CreaRuoloSQL = "execute sp_addrole @NomeRuolo"
            Try
                SqlCommandRuolo = New SqlClient.SqlCommand(CreaRuoloSQL, ConnectionDataBase)
                SqlCommandRuolo.CommandType = CommandType.Text
                SqlCommandRuolo.Parameters.AddWithValue("@NomeRuolo", NomeRuolo)
            Catch eccezioneSql As Exception
                ErroreWarning = True
                ErroreStr = eccezioneSql.ToString
            End Try
            If Not ErroreWarning Then
                Try
                    ' Reached only when the command was built; an exception here is caught, so the
                    ' Close below still runs.
                    SqlCommandRuolo.ExecuteNonQuery()
                Catch eccezioneSql As Exception
                    ErroreWarning = True
                    ErroreStr = eccezioneSql.ToString
                End Try
            End If
            ConnectionDataBase.Close()
        End If
        ' Open failures show only the exception message, while command failures show the full
        ' ToString text including the stack trace; either way the form stays open with the name
        ' selected.
        If ErroreWarning Or ErroreInfo Then
            MsgBox(ErroreStr, MsgBoxStyle.Critical, My.Resources.Attenzione)
            TextBoxNuovoRuolo.SelectAll()
        Else
            ValoreRitorno = True
            Close()
        End If

    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim Help35 As Help35
        Dim LanleRixModuloComuni As LanleRix.ModuliComuni.ModuliComuni

        Help35 = New Help35
        '
        LanleRixModuloComuni = New LanleRix.ModuliComuni.ModuliComuni(30)
        ' Opens the help file at the topic given by Help35.TPSicurezzaRuoliSQL.
        LanleRixModuloComuni.ShowHelp(Me, Help35.HelpFile, CStr(HelpNavigator.Topic), Help35.TPSicurezzaRuoliSQL)

    End Sub

End Class
