' Lists the database's Windows logins and groups and adds the chosen one to a database role.
' ShowDialogConDati stores the server, database, timeout and role in fields, fills the combo from
' sysusers, then shows the form modally. ButtonOK_Click reuses those fields to open its own
' connection and run sp_addrolemember. It also sets NomeElemento, which ShowDialogConDati returns
' once the form closes. The result stays empty unless OK completes without error.
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Public Class FormAggiungiElementiAlRuolo

    ''' <summary>
    ''' Set only by ShowDialogConDati and read again by ButtonOK_Click, so the dialog must be opened
    ''' through ShowDialogConDati for OK to reach the right database and role.
    ''' </summary>
    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short
    Private NomeRuoloAttuale As String

    ''' <summary>
    ''' Result of the dialog: reset to empty on each call, set only by the OK handler and cleared
    ''' again there if anything fails.
    ''' </summary>
    Private NomeElemento As String

    Public Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal NomeRuolo As String) As String

        Dim Connessione As SqlConnection
        Dim Cmd As SqlCommand
        Dim RS As SqlDataReader = Nothing

        Dim TrovatoErrore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim SQL As String = ""

        Dim Login As String
        Dim IsNtGrp As Boolean
        Dim ValoreIsNtGrp As Integer
        Dim Descrizione As String

        Dim NuovoImageElement As ImageControlItem
        Dim Icone As New Icone

        Dim StoredProcedures As New SP(ConnTimeOut)

        'Inizializzazione variabili
        NomeElemento = ""

        'Acquisizione parametri
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        NomeRuoloAttuale = NomeRuolo

        'Acquisizione dei gruppi utenti
        Connessione = New SqlConnection(StoredProcedures.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch EX As Exception
            TrovatoErrore = True
            DescrizioneErrore = EX.Message
        End Try

        If Not TrovatoErrore Then

            ' Reads only Windows-authenticated principals (isntname = 1); suser_sname turns the
            ' SID into the server login name and can return NULL.
            SQL = "select suser_sname(sysusers.sid) as LoginOperatore,"
            SQL += " sysusers.isntgroup as IsNtGroup,"
            SQL += " sysusers.name as NomeSQL"
            SQL += " from sysusers"
            SQL += " where sysusers.isntname = 1"
            SQL += " order by suser_sname(sysusers.sid)"

            Cmd = New SqlCommand(SQL, Connessione)
            Try
                RS = Cmd.ExecuteReader()
            Catch EX As Exception
                TrovatoErrore = True
                DescrizioneErrore = EX.Message
            End Try

            If Not TrovatoErrore Then

                With RS

                    If .HasRows Then

                        While .Read

                            Try
                                ' GetString throws on a NULL login, so such a row gets placeholder
                                ' text instead of stopping the loop.
                                Login = .GetString(0)
                            Catch ex As Exception
                                Login = "---\---"
                            End Try
                            ' isntgroup is read as an integer where 1 marks a Windows group, which
                            ' selects the group icon below.
                            ValoreIsNtGrp = .GetInt32(1)
                            Descrizione = .GetString(2)

                            If ValoreIsNtGrp = 1 Then
                                IsNtGrp = True
                            Else
                                IsNtGrp = False
                            End If

                            ' The single Case makes a case-insensitive equality test: only
                            ' principals whose database name matches their login are listed, e.g.
                            ' login "SRV\Ann" with name "srv\ann" is added, with name "Ann" it is
                            ' skipped.
                            Select Case UCase(Login)

                                Case UCase(Descrizione)

                                    NuovoImageElement = New ImageControlItem

                                    NuovoImageElement.Text = Login
                                    If IsNtGrp Then
                                        NuovoImageElement.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                    Else
                                        NuovoImageElement.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_OPERATORE)
                                    End If

                                    ImageComboElementi.AddItem(NuovoImageElement)

                            End Select

                        End While

                    End If

                    .Close()

                End With

            Else

                ' When the query fails, the combo shows one disabled entry with the denied icon
                ' instead of principals.
                NuovoImageElement = New ImageControlItem
                NuovoImageElement.Text = My.Resources.ACCESSO_NEGATO
                NuovoImageElement.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                ImageComboElementi.AddItem(NuovoImageElement)
                ImageComboElementi.Enabled = False

            End If

            ' Preselects the first entry, either the first listed principal or the placeholder.
            ImageComboElementi.SelectedIndex = 0

            Connessione.Close()

        Else

            MsgBox(My.Resources.Errore_di_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " + DescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

        ' Reached also after a connection failure, when nothing was added; disabling OK keeps
        ' ButtonOK_Click from reading a selection that does not exist.
        If ImageComboElementi.Items.Count <= 0 Then

            MsgBox(My.Resources.Nessun_elemento_disponibile, MsgBoxStyle.Critical, My.Resources.Attenzione)

            ImageComboElementi.Enabled = False
            ButtonOK.Enabled = False

        End If

        'Accesso al form
        Me.ShowDialog()

        ' ShowDialog blocks until the form closes, so NomeElemento here holds whatever the OK
        ' handler left in it.
        Return NomeElemento

    End Function

    Private Sub FormAggiungiElementiAlRuolo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        'Colore delle intestazioni
        LabelElemento.BackColor = System.Drawing.SystemColors.Control

        'Ordine di attivazione
        Dim Ordine As Integer = 0
        ' Tab order runs combo, OK, then Cancel.
        ImageComboElementi.TabIndex = Ordine
        Ordine += 1
        ButtonOK.TabIndex = Ordine
        Ordine += 1
        ButtonAnnulla.TabIndex = Ordine

    End Sub

    ''' <summary>
    ''' Public, so captions can be refreshed from the resources outside the Load event as well.
    ''' </summary>
    Public Sub GlobalizzaControlli()


        Me.Text = My.Resources.Aggiungi_utenti_o_gruppi

        LabelElemento.Text = My.Resources.Utente_o_gruppo

        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim Connessione As SqlConnection
        Dim Cmd As SqlCommand

        Dim TrovatoErrore As Boolean
        Dim DescrizioneErrore As String
        Dim SQL As String

        Dim StoredProcedures As New SP(ConnectionTimeOut)

        'Acquisizione parametri
        NomeElemento = ImageComboElementi.SelectedItem.Text

        Connessione = New SqlConnection(StoredProcedures.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch EX As Exception
            TrovatoErrore = True
            DescrizioneErrore = EX.Message
        End Try

        If Not TrovatoErrore Then

            ' Role and member go in as parameters rather than text in the statement; If(..., "")
            ' turns Nothing into an empty string.
            SQL = "execute sp_addrolemember @NomeRuolo, @NomeElemento"

            Cmd = New SqlCommand(SQL, Connessione)
            Cmd.Parameters.AddWithValue("@NomeRuolo", If(NomeRuoloAttuale, ""))
            Cmd.Parameters.AddWithValue("@NomeElemento", If(NomeElemento, ""))
            Try
                Cmd.ExecuteNonQuery()
            Catch EX As Exception
                TrovatoErrore = True
                DescrizioneErrore = EX.Message
            End Try

            If Not TrovatoErrore Then

                MsgBox(My.Resources.L_elemento_è_stato_associato_al_ruolo_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)

            Else

                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

        Else

            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

        Connessione.Close()

        ' Any failure in opening or executing clears the result, so the caller receives an empty
        ' string.
        If TrovatoErrore Then NomeElemento = ""

        ' Closing the form ends the ShowDialog call in ShowDialogConDati, which then returns
        ' NomeElemento.
        Me.Close()

    End Sub
End Class
