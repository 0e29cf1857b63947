' A modal dialog that shows one workstation object's stored registration and approval details for
' a connector, and lets the operator approve it or revoke its approval. The caller runs
' ShowDialogConDati, which saves the server, database, timeout and the two GUIDs into fields,
' fills the form through LeggiDatiOggetto, and only then opens it modally. The approval flag set
' while reading decides both the button caption and which stored-procedure wrapper the button
' calls. A successful approve or revoke closes the dialog; a failure shows the error and leaves
' the dialog open.
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient

Public Class FormElencoConnettoreOpenListaDiApprovazioneProprietàPostazione


  Private NomeServer_internal, _
          NomeDataBase_internal As String

  Private ConnectionTimeOut_internal As Short

  Private GUIDConnettore_internal, _
    GUIDOggetto_internal As Guid

  ''' <summary>
  ''' Starts False and is set True only when the approval date column is read without error, so it
  ''' carries the read's result to the display and to the button handler.
  ''' </summary>
  Dim SwOggettoApprovato_internal As Boolean = False


  Public Sub New()
    ' Chiamata richiesta da Progettazione Windows Form.
    InitializeComponent()

  End Sub

  ''' <summary>
  ''' The fields must be assigned before LeggiDatiOggetto, which builds its connection and query
  ''' parameters from them. ShowDialog blocks until the form closes, so the data is loaded before
  ''' the Load event runs.
  ''' </summary>
  Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal GUIDConnettore As Guid, ByVal GUIDOggetto As Guid)

    NomeServer_internal = NomeServer
    NomeDataBase_internal = NomeDataBase
    ConnectionTimeOut_internal = ConnectionTimeOut
    GUIDConnettore_internal = GUIDConnettore
    GUIDOggetto_internal = GUIDOggetto

    LabelGUIDOggetto.Text = GUIDOggetto.ToString

    LeggiDatiOggetto()

    Me.ShowDialog()


  End Sub

  ''' <summary>
  ''' Runs during ShowDialog, after the value labels are already filled; it touches only captions,
  ''' label backgrounds and tab order (notes 0, approve button 1, cancel 2).
  ''' </summary>
  Private Sub FormOggettoInListaDiApprovazione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


    GlobalizzaControlli()

    LabelDescrizioneGUIDOggetto.BackColor = Color.Transparent
    LabelDescrizioneDataOraApprovazione.BackColor = Color.Transparent
    LabelDescrizioneOperatoreApprovazione.BackColor = Color.Transparent
    LabelDescrizioneDataOraPrimaRegistrazione.BackColor = Color.Transparent
    LabelDescrizioneDataOraUltimoContatto.BackColor = Color.Transparent
    LabelDescrizioneDescrizionePostazione.BackColor = Color.Transparent
    LabelDescrizioneNomeUtente.BackColor = Color.Transparent
    LabelDescrizioneDominioWorkgroup.BackColor = Color.Transparent
    LabelDescrizioneClientGUID.BackColor = Color.Transparent
    LabelDescrizioneClientVersion.BackColor = Color.Transparent

    LabelDescrizioneNoteApprovazione.BackColor = Color.Transparent

    Dim IndiceTabIndex As Int32 = 0

    TextBoxNoteApprovazione.TabIndex = IndiceTabIndex
    IndiceTabIndex += 1

    ButtonApprovaDisapprova.TabIndex = IndiceTabIndex
    IndiceTabIndex += 1

    ButtonAnnulla.TabIndex = IndiceTabIndex

  End Sub

  ''' <summary>
  ''' Sets only the window title, the descriptive labels and the cancel caption. The approve button
  ''' caption is left to LeggiDatiOggetto because it depends on the approval state.
  ''' </summary>
  Public Sub GlobalizzaControlli()

    Me.Text = My.Resources.Proprietà_oggetto

    LabelDescrizioneGUIDOggetto.Text = My.Resources.GUID_oggetto

    LabelDescrizioneDataOraApprovazione.Text = My.Resources.Data_approvazione
    LabelDescrizioneOperatoreApprovazione.Text = My.Resources.Operatore_approvazione

    LabelDescrizioneDataOraPrimaRegistrazione.Text = My.Resources.Data_prima_registrazione
    LabelDescrizioneDataOraUltimoContatto.Text = My.Resources.Data_ultimo_contatto
    LabelDescrizioneDescrizionePostazione.Text = My.Resources.Descrizione_postazione
    LabelDescrizioneNomeUtente.Text = My.Resources.Nome_utente
    LabelDescrizioneDominioWorkgroup.Text = My.Resources.Dominio_o_workgroup

    LabelDescrizioneClientGUID.Text = My.Resources.GUID_del_client
    LabelDescrizioneClientVersion.Text = My.Resources.Versione_del_client

    LabelDescrizioneNoteApprovazione.Text = My.Resources.Note_approvazione

    ButtonAnnulla.Text = My.Resources.Annulla


  End Sub


  ''' <summary>
  ''' Every value starts at DATA_DUMMY or empty, so a failed connection, a failed query or no
  ''' matching row still reaches the display section and shows the object as not approved with blank
  ''' details.
  ''' </summary>
  Public Sub LeggiDatiOggetto()

    Dim DataOraPrimaRegistrazione As Date = DATA_DUMMY
    Dim DataOraUltimoContatto As Date = DATA_DUMMY
    Dim DescrizionePostazione As String = ""
    Dim NomeUtente As String = ""
    Dim DominioWorkgroup As String = ""
    Dim NoteApprovazione As String = ""
    Dim DataOraApprovazione As Date = DATA_DUMMY
    Dim OperatoreApprovazione As String = ""
    Dim ClientVersion As String = ""
    Dim ClientGUID As Guid

    Dim Indice As Int32

    ' SP
    Dim SP As New SP(ConnectionTimeOut_internal)

#Region " Apre la connessione con il database "

    Dim Conn As New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
    Dim SelectSQL As String
    Dim ErroreQuery As Boolean

    ' Apre la connessione
    Try

      Conn.Open()

    Catch exc As Exception
      ' The flag skips the query and the Conn.Close call, since the connection never opened.
      ErroreQuery = True
      MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

    End Try

#End Region

    If ErroreQuery = False Then

#Region " Legge i dati dell'oggetto "

      ' L'istruzione SELECT da effettuare
      SelectSQL = "Select DataOraPrimaRegistrazione, DataOraUltimoContatto, DescrizionePostazione, NomeUtente, DominioWorkgroup,"
      ' suser_sname turns the stored approver SID into a login name. The column order here must
      ' match the Indice sequence below, from 0 for the first registration date to 9 for the
      ' approver.
      SelectSQL += "  GUIDSoftwareClient, VersioneSoftwareClient, NoteApprovazione, DataOraApprovazione, suser_sname(SIDOperatoreApprovazione)"
      SelectSQL += " from AggiornamentoConnettoriPostazioniApprovate"
      SelectSQL += " where GUIDConnettore = @GUIDConnettore"
      SelectSQL += "   and GUIDOggetto = @GUIDOggetto"

      ' Crea il command
      Dim Comando As New SqlCommand(SelectSQL, Conn)
      ' GUIDConnettore and GUIDOggetto are passed as parameters rather than concatenated into the
      ' SQL text.
      Comando.Parameters.AddWithValue("@GUIDConnettore", GUIDConnettore_internal)
      Comando.Parameters.AddWithValue("@GUIDOggetto", GUIDOggetto_internal)

      Dim Reader As SqlDataReader = Nothing

      ' Esegue la query
      Try

        Reader = Comando.ExecuteReader()

      Catch exc As Exception
        ErroreQuery = True

        MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

      End Try

      If ErroreQuery = False Then


        With Reader

          ' Only the first row is read. With no rows, the defaults stay and the reader is just
          ' closed.
          If .HasRows Then

            ' Legge i dati
            .Read()

            Indice = 0

            DataOraPrimaRegistrazione = .GetDateTime(Indice)
            Indice += 1

            DataOraUltimoContatto = .GetDateTime(Indice)
            Indice += 1

            DescrizionePostazione = Trim(.GetString(Indice))
            Indice += 1

            NomeUtente = Trim(.GetString(Indice))
            Indice += 1

            DominioWorkgroup = Trim(.GetString(Indice))
            Indice += 1

            ClientGUID = .GetGuid(Indice)
            Indice += 1

            ClientVersion = Trim(.GetString(Indice))
            Indice += 1

            ' GetString throws on a database NULL, so a missing note is shown as an empty text box
            ' instead of aborting the read.
            Try
              NoteApprovazione = Trim(.GetString(Indice))
            Catch ex As Exception
              NoteApprovazione = ""
            End Try
            Indice += 1

            Try

              ' A NULL approval date throws here and leaves DATA_DUMMY, which the rest of the
              ' method treats as "not approved". The flag is raised only after a real date is
              ' read.
              DataOraApprovazione = .GetDateTime(Indice)
              SwOggettoApprovato_internal = True

            Catch ex As Exception

              ' Oggetto non approvato
              DataOraApprovazione = DATA_DUMMY

            End Try

            Indice += 1

            ' The approver is looked up only for an approved object. If the SID no longer resolves
            ' to a name, the NULL is shown as "---\---".
            If DataOraApprovazione <> DATA_DUMMY Then

              Try
                OperatoreApprovazione = Trim(.GetString(Indice))
              Catch ex As Exception
                OperatoreApprovazione = "---\---"
              End Try

            Else
              OperatoreApprovazione = ""
            End If

            ' These labels are set again unconditionally in the display section below, which also
            ' covers the paths where the read never happened.
            LabelDataOraApprovazione.Text = DataOraApprovazione
            LabelOperatoreApprovazione.Text = OperatoreApprovazione

          End If

          .Close()

        End With

      End If

#End Region

      ' Chiude la connessione
      Conn.Close()

    End If

#Region " Visualizza i dati nel Form "

    ' DATA_DUMMY is the sentinel meaning "no approval", whether it comes from a NULL column, a
    ' missing row or a database error.
    If DataOraApprovazione = DATA_DUMMY Then

      LabelDataOraApprovazione.Text = My.Resources.NON_APPROVATO
      LabelOperatoreApprovazione.Text = ""

    Else

      LabelDataOraApprovazione.Text = DataOraApprovazione
      LabelOperatoreApprovazione.Text = OperatoreApprovazione

    End If

    LabelDataOraPrimaRegistrazione.Text = DataOraPrimaRegistrazione
    LabelDataOraUltimoContatto.Text = DataOraUltimoContatto
    LabelDescrizionePostazione.Text = DescrizionePostazione
    LabelNomeUtente.Text = NomeUtente
    LabelDominioWorkgroup.Text = DominioWorkgroup
    ' A client GUID equal to GUID_NULLO is shown as a blank label rather than as its text form.
    If ClientGUID <> GUID_NULLO Then
      LabelClientGUID.Text = ClientGUID.ToString
    Else
      LabelClientGUID.Text = ""
    End If

    LabelClientVersion.Text = ClientVersion.ToString

    TextBoxNoteApprovazione.Text = NoteApprovazione

    ' The caption chosen here matches the action the click handler will run: Disapprova for an
    ' approved object, Approva otherwise.
    If SwOggettoApprovato_internal Then

      LabelStatoOggetto.Text = My.Resources.L_elemento_è & " " & My.Resources.APPROVATO
      LabelStatoOggetto.ForeColor = Color.DarkGreen
      ButtonApprovaDisapprova.Text = My.Resources.Disapprova

    Else

      LabelStatoOggetto.Text = My.Resources.L_elemento_è & " " & My.Resources.NON_APPROVATO
      LabelStatoOggetto.ForeColor = Color.Maroon
      ButtonApprovaDisapprova.Text = My.Resources.Approva

    End If

#End Region

  End Sub

  ''' <summary>
  ''' The same flag picks both the confirmation text and the action, so the message always matches
  ''' the operation that runs after Yes. Choosing No does nothing.
  ''' </summary>
  Private Sub ButtonApprovaDisapprova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApprovaDisapprova.Click

    Dim Messaggio As String

    If SwOggettoApprovato_internal Then
      Messaggio = My.Resources.Confermi_la_disapprovazione_di_questo_elemento
    Else
      Messaggio = My.Resources.Confermi_l_approvazione_di_questo_elemento
    End If

    If MsgBox(Messaggio, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then

      If SwOggettoApprovato_internal Then
        EseguiDisapprovaOggetto()
      Else
        EseguiApprovaOggetto()
      End If

    End If

  End Sub

  ''' <summary>
  ''' The current notes text box content is sent with the approval. The form closes only on success;
  ''' on error it stays open so the operator can retry.
  ''' </summary>
  Public Sub EseguiApprovaOggetto()

    ' SP
    Dim SPLocale As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

    SPLocale.SPConnettoreApprovaAggiornamentoOggettoHardware(NomeServer_internal, NomeDataBase_internal, False, GUIDConnettore_internal, GUIDOggetto_internal, TextBoxNoteApprovazione.Text)

    If SPLocale.ErroreProcedura Then
      MsgBox(SPLocale.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
    Else
      MsgBox(My.Resources.L_elemento_è_stato_approvato, MsgBoxStyle.Information, My.Resources.Attenzione)
      Me.Close()
    End If

  End Sub

  ''' <summary>
  ''' Mirrors EseguiApprovaOggetto but calls the revoke procedure, again passing the edited notes
  ''' and closing only when ErroreProcedura is False.
  ''' </summary>
  Public Sub EseguiDisapprovaOggetto()

    ' SP
    Dim SPLocale As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

    SPLocale.SPConnettoreDisapprovaAggiornamentoOggettoHardware(NomeServer_internal, NomeDataBase_internal, False, GUIDConnettore_internal, GUIDOggetto_internal, TextBoxNoteApprovazione.Text)

    If SPLocale.ErroreProcedura Then
      MsgBox(SPLocale.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
    Else
      MsgBox(My.Resources.L_approvazione_per_l_elemento_è_stata_revocata, MsgBoxStyle.Information, My.Resources.Attenzione)
      Me.Close()
    End If

  End Sub

End Class
