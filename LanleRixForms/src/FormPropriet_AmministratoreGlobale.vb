' Shows a dialog with the approval details of one global local administrator of an organization,
' looked up by domain and user name. ShowDialogConDati stores the connection settings once through
' InizializzaControllo and records the organization and account. It then calls
' CaricaAmministratoreLocaleGlobale, which queries the database and fills the value labels, and
' shows the dialog only when that load reports no error. The Load handler then sets the localized
' captions through GlobalizzaControlli, makes the caption labels transparent and sets the tab
' order. Dates are shown in a short date format read from the registry at initialization.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.Registry.ChiaviRegistro

Public Class FormProprietàAmministratoreGlobale
    ''' <summary>
    ''' Guards InizializzaControllo so the connection settings, the SP helper and the date format
    ''' are set on the first call only; later calls with different server values keep the first
    ''' ones.
    ''' </summary>
    Dim SwControlloInizializzato As Boolean = False

    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Int16

    ''' <summary>
    ''' Organization key used in the WHERE clause of the lookup; ShowDialogConDati sets it before
    ''' loading.
    ''' </summary>
    Private SIDOrganizzazione As Guid

    Private LogiXSP As LanleRix.StoredProcedures.SP
    Private ChiaviRegistro As LanleRix.Registry.ChiaviRegistro
    Private FormatoDataBreve As String

    Private NomeDominio As String
    Private NomeUtente As String

    ''' <summary>
    ''' Creates the stored-procedure helper with the timeout and reads the short date format, both
    ''' used by CaricaAmministratoreLocaleGlobale, so it must run before the load.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)
        If SwControlloInizializzato = False Then
            SwControlloInizializzato = True
            Me.NomeServer = NomeServer
            Me.NomeDataBase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut
            Me.LogiXSP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            Me.ChiaviRegistro = New LanleRix.Registry.ChiaviRegistro
            Me.FormatoDataBreve = Me.ChiaviRegistro.FormatoDataBreve
        End If
    End Sub

    Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, _
                                  ByVal SIDOrganizzazione As Guid, _
                                  ByVal NomeDominio As String, _
                                  ByVal NomeUtente As String)

        Call Me.InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        Me.SIDOrganizzazione = SIDOrganizzazione

        Me.NomeDominio = NomeDominio
        Me.NomeUtente = NomeUtente

        ' Loading runs before ShowDialog, so the labels are filled while the form is still hidden.
        ' On a connection or query error the message box has already been shown and the dialog is
        ' skipped. A query that finds no row still returns True and opens the dialog with the
        ' value labels unchanged.
        If Me.CaricaAmministratoreLocaleGlobale = True Then
            Me.ShowDialog()
        End If

    End Sub


    Private Sub FormAlberoAmministratoriProprietàAmministratore_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim TabIndex As Int32

        ' The captions set here use different labels from the value labels filled earlier by
        ' CaricaAmministratoreLocaleGlobale, so running after the load overwrites none of the
        ' loaded data.
        Call Me.GlobalizzaControlli()

        Me.LabelDescrizioneAmbito.BackColor = Color.Transparent
        Me.LabelDescrizioneTipoOggetto.BackColor = Color.Transparent

        Me.LabelDescrizioneNomeDominio.BackColor = Color.Transparent
        Me.LabelDescrizioneNomeOggetto.BackColor = Color.Transparent

        Me.LabelDescrizioneStatoApprovazione.BackColor = Color.Transparent
        Me.LabelDescrizioneOperatoreApprovazione.BackColor = Color.Transparent
        Me.LabelDescrizioneDataApprovazione.BackColor = Color.Transparent
        Me.LabelDescrizioneDataScadenzaApprovazione.BackColor = Color.Transparent
        Me.LabelDescrizioneNoteApprovazione.BackColor = Color.Transparent

        Me.LabelDescrizioneOperatoreUltimaModifica.BackColor = Color.Transparent
        Me.LabelDescrizioneDataUltimaModifica.BackColor = Color.Transparent

        ' Only the notes box and the Close button get an explicit tab order, 0 and 1, so the notes
        ' box comes first.
        TabIndex = 0
        Me.TextBoxNoteApprovazione.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        Me.ButtonChiudi.TabIndex = TabIndex

    End Sub

    ''' <summary>
    ''' LabelDescrizioneNomeDominio is left out here because its caption depends on whether a domain
    ''' is present and is chosen during loading.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Proprietà_amministratore_globale
        Me.LabelDescrizioneAmbito.Text = My.Resources.Ambito
        Me.LabelAmbito.Text = My.Resources.Globale
        Me.LabelDescrizioneTipoOggetto.Text = My.Resources.Tipo_oggetto

        Me.LabelDescrizioneNomeOggetto.Text = My.Resources.Nome_oggetto

        Me.LabelDescrizioneStatoApprovazione.Text = My.Resources.Stato_approvazione
        Me.LabelDescrizioneOperatoreApprovazione.Text = My.Resources.Operatore_approvazione
        Me.LabelDescrizioneDataApprovazione.Text = My.Resources.Data_approvazione
        Me.LabelDescrizioneDataScadenzaApprovazione.Text = My.Resources.Scadenza_approvazione
        Me.LabelDescrizioneNoteApprovazione.Text = My.Resources.Note_approvazione

        Me.LabelDescrizioneOperatoreUltimaModifica.Text = My.Resources.Operatore_ultima_modifica
        Me.LabelDescrizioneDataUltimaModifica.Text = My.Resources.Data_ultima_modifica

        Me.ButtonChiudi.Text = My.Resources.Chiudi

    End Sub

    ''' <summary>
    ''' Opens its own connection, reads the matching row and writes it into the value labels. It
    ''' returns False only when opening the connection or running the query fails, after showing
    ''' that error in a message box.
    ''' </summary>
    Public Function CaricaAmministratoreLocaleGlobale() As Boolean
        Dim NomeCampo As Int32
        Dim SwErrore As Boolean
        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim ReaderSQL As SqlDataReader = Nothing
        Dim Query As String = ""
        Dim MessaggioErroreSQL As String = ""
        Dim SIDOperatoreApprovazione As String
        Dim DataApprovazione As Date
        Dim DataScadenzaApprovazione As Date
        Dim OperatoreApprovazione As String
        Dim DataModifica As Date
        Dim OperatoreModifica As String

        SwErrore = False

        ' The connection string is built by the SP helper from the server and database stored at
        ' initialization.
        ConnessioneSQL = New SqlConnection(LogiXSP.StringaConnessione(Me.NomeServer, Me.NomeDataBase))

        Try
            ConnessioneSQL.Open()
        Catch ErrSQL As Exception
            SwErrore = True
            MessaggioErroreSQL = ErrSQL.Message
        End Try

        If SwErrore = False Then
            ' Values are read below by ordinal 0 to 5, so adding or reordering columns here means
            ' moving those reads too. suser_sname turns the stored operator SIDs into login names
            ' on the server.
            Query = "Select NoteApprovazione, DataScadenzaApprovazione, DataApprovazione, suser_sname(SIDOperatoreApprovazione), DataModifica, suser_sname(SIDOperatoreModifica)"
            Query = Query + " from OrganizzazioniAmministratoriLocaliGlobali"
            ' The organization key is inserted as Guid text, while domain and user are passed as
            ' parameters. Both sides of each name comparison are trimmed and upper-cased, so '
            ' admin ' matches 'ADMIN'.
            Query = Query + " where SIDOrganizzazione = '" + Me.SIDOrganizzazione.ToString + "'"
            Query = Query + "   and upper(ltrim(rtrim(NomeDominio))) = upper(ltrim(rtrim(@NomeDominio)))"
            Query = Query + "   and upper(ltrim(rtrim(NomeUtente))) = upper(ltrim(rtrim(@NomeUtente)))"

            ComandoSQL = New SqlCommand(Query, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeDominio", Me.NomeDominio.ToString)
            ComandoSQL.Parameters.AddWithValue("@NomeUtente", Me.NomeUtente.ToString)

            Try
                ReaderSQL = ComandoSQL.ExecuteReader()
            Catch ErrSQL As Exception
                SwErrore = True
                MessaggioErroreSQL = ErrSQL.Message
            End Try

            If SwErrore = False Then
                With ReaderSQL
                    If .HasRows Then
                        ' If several rows match, each pass overwrites the labels, so the dialog
                        ' shows the last row read.
                        Do While .Read()
                            NomeCampo = 0
                            ' Each column is read in its own Try, so a NULL that makes GetString
                            ' or GetDateTime throw falls back to a default instead of stopping the
                            ' load.
                            Try
                                ' Ordinal 0 is NoteApprovazione; its text is what ends up in the
                                ' notes box.
                                SIDOperatoreApprovazione = Trim(.GetString(NomeCampo))
                            Catch
                                SIDOperatoreApprovazione = ""
                            End Try

                            NomeCampo = NomeCampo + 1
                            Try
                                DataScadenzaApprovazione = .GetDateTime(NomeCampo)
                            Catch
                                ' A missing expiry falls back to the largest SQL Server datetime
                                ' value.
                                DataScadenzaApprovazione = CType(System.Data.SqlTypes.SqlDateTime.MaxValue, Date)
                            End Try

                            NomeCampo = NomeCampo + 1
                            Try
                                DataApprovazione = .GetDateTime(NomeCampo)
                            Catch
                                ' DateTime.MinValue marks an approval date that could not be read;
                                ' the approval test further down compares against it.
                                DataApprovazione = DateTime.MinValue
                            End Try

                            NomeCampo = NomeCampo + 1
                            Try
                                OperatoreApprovazione = .GetString(NomeCampo)
                            Catch
                                OperatoreApprovazione = ""
                            End Try

                            NomeCampo = NomeCampo + 1
                            Try
                                DataModifica = .GetDateTime(NomeCampo)
                            Catch
                                DataModifica = DateTime.MinValue
                            End Try

                            NomeCampo = NomeCampo + 1
                            Try
                                OperatoreModifica = .GetString(NomeCampo)
                            Catch
                                OperatoreModifica = ""
                            End Try

                            ' An empty or blank domain means a local account: the caption switches
                            ' to the NetBIOS name label and the domain value is cleared.
                            If Trim(Me.NomeDominio) <> "" Then
                                Me.LabelTipoOggetto.Text = My.Resources.Oggetto_di_dominio
                                Me.LabelDescrizioneNomeDominio.Text = My.Resources.Dominio
                                Me.LabelNomeDominio.Text = Me.NomeDominio
                            Else
                                Me.LabelTipoOggetto.Text = My.Resources.Oggetto_locale
                                Me.LabelDescrizioneNomeDominio.Text = My.Resources.Nome_NetBIOS
                                Me.LabelNomeDominio.Text = ""
                            End If
                            Me.LabelNomeOggetto.Text = Me.NomeUtente

                            ' The row counts as approved only when the approval date compares
                            ' greater than DateTime.MinValue, meaning a date was actually read.
                            If Me.LogiXSP.ComparazioneEsattaDate(DataApprovazione, DateTime.MinValue) > 0 Then
                                Me.TextBoxNoteApprovazione.Text = SIDOperatoreApprovazione
                                Me.LabelOperatoreApprovazione.Text = OperatoreApprovazione
                                Me.LabelDataApprovazione.Text = Format(DataApprovazione, Me.FormatoDataBreve)

                                ' The expiry is then sorted into three cases: equal to
                                ' Date.MaxValue shows "never"; comparing at or above Date.Today
                                ' stays approved with its date; anything else is shown as expired.
                                ' For example, an expiry equal to today still counts as approved,
                                ' while yesterday's counts as expired.
                                If Me.LogiXSP.ComparazioneEsattaDate(DataScadenzaApprovazione, Date.MaxValue) = 0 Then
                                    Me.LabelStatoApprovazione.Text = My.Resources.Approvato
                                    Me.LabelDataScadenzaApprovazione.Text = My.Resources.Mai
                                ElseIf Me.LogiXSP.ComparazioneEsattaDate(DataScadenzaApprovazione, Date.Today) >= 0 Then
                                    Me.LabelStatoApprovazione.Text = My.Resources.Approvato
                                    Me.LabelDataScadenzaApprovazione.Text = My.Resources.Scade_il + " " + Format(DataScadenzaApprovazione, Me.FormatoDataBreve)
                                Else
                                    Me.LabelStatoApprovazione.Text = My.Resources.Approvazione_globale_scaduta
                                    Me.LabelDataScadenzaApprovazione.Text = My.Resources.Scaduta_il + " " + Format(DataScadenzaApprovazione, Me.FormatoDataBreve)
                                End If
                            Else
                                ' In the not-approved branch the notes, the operator and the
                                ' expiry are cleared, so nothing is left over from an earlier row.
                                Me.LabelStatoApprovazione.Text = My.Resources.Non_approvato
                                Me.TextBoxNoteApprovazione.Text = ""
                                Me.LabelOperatoreApprovazione.Text = ""
                                Me.LabelDataApprovazione.Text = My.Resources.Non_approvato
                                Me.LabelDataScadenzaApprovazione.Text = ""
                            End If

                            Me.LabelOperatoreUltimaModifica.Text = OperatoreModifica
                            ' When DataModifica was NULL, the DateTime.MinValue fallback is
                            ' formatted and shown as it is.
                            Me.LabelDataUltimaModifica.Text = Format(DataModifica, Me.FormatoDataBreve)
                        Loop
                    End If
                End With
            Else
                MsgBox(MessaggioErroreSQL, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            ' The connection is closed only on the path where it was opened.
            ConnessioneSQL.Close()
        Else
            MsgBox(MessaggioErroreSQL, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' True means the connection and the query both succeeded, whether or not a row was found.
        Return Not SwErrore

    End Function

    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        ' Closing the modal dialog returns control to ShowDialogConDati, which then ends.
        Me.Close()
    End Sub

End Class
