' Loads, for one call identified by organization, year and number, who assigned it, to whom and
' when, plus the assignee's description, and fills the support-group combo with the call's group
' preselected. Two button handlers open the suspension and closure dialogs and reload the affected
' sections when the dialog confirms. Each lookup tries the base table first and then three views
' in turn, moving on only when a query throws; when an earlier source runs but returns no rows,
' the closed-calls view is queried again. Results go into class fields such as SIDGruppoSupporto,
' DataAssegnazione and the login fields before reaching the labels, and later phases read those
' fields, so the order of the phases matters. The conditional-compilation block defines
' LISTAVERSIONI as 0 under either configuration.
#If CONFIG = "Debug" Then
#Const LISTAVERSIONI = 0 'metterlo a 1 per l'ambiente di sviluppo, a 0 negli altri casi (prod, test, ecc.)
#Else
#Const LISTAVERSIONI = 0 'non modificare questa riga
#End If

Imports System.Data
Imports System.Data.SqlClient
Imports LanleRix.Registry
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports Microsoft.VisualBasic.FileIO
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliStampa
Imports LanleRix.ModuliComuni
Imports Microsoft.Win32
Imports System.Environment

Partial Public Class ModificaChiamata250
    Inherits System.Windows.Forms.UserControl

#Region "Routine caricamento campi pagina "

    ''' <summary>
    ''' Runs three phases on one connection: assignment data, then the assignee description (only
    ''' when an assignment date exists), then the support-group combo. If the connection fails to
    ''' open, nothing after the open runs, so the combo stays empty and the labels keep their
    ''' previous text, although ButtonAssegnaChiamata has already been enabled.
    ''' </summary>
    Private Sub CaricaDatiOperatoreAssegnato()
        Dim SqlConnection1 As SqlConnection
        Dim LocalSqlCommand As SqlCommand
        Dim LocalSqlDataReader As SqlDataReader = Nothing
        ' BooleanErrore records a failed connection open and gates the whole method;
        ' BooleanErrore1 is reused for every query attempt and is reset to False before each
        ' fallback query runs.
        Dim BooleanErrore, BooleanErrore1 As Boolean

        ' StringaLocalSQL holds no query: it keeps the message of the most recent failure, and the
        ' closed-calls retries append " - " plus their own message to it.
        Dim StringaLocalSQL As String = ""
        Dim StringaLocalSQL1 As String = ""
        Dim StringaLocalSQL2 As String = ""
        Dim StringaLocalSQL3 As String = ""
        Dim StringaLocalSQL4 As String = ""
        Dim StringaLocalSQL5 As String = ""
        ' DatiNonPresentiSuStoricoChiamate becomes True once a chain has fallen through to the
        ' closed-calls view, so an empty result there is not retried on that same view.
        ' EsisteSuStoricoChiamate becomes True when an earlier source ran but returned no rows,
        ' which asks for a retry on the closed-calls view. Both start False and are only ever set
        ' to True within this method.
        Dim DatiNonPresentiSuStoricoChiamate As Boolean = False
        Dim EsisteSuStoricoChiamate As Boolean = False
        Dim SIDGruppoSupportoScelto As Guid
        Dim NuovaImageComboItem As ImageControlItem
        Dim CurrentListItem As Integer
        ' Index 0 is the "group not defined" entry added first, so it is selected whenever no
        ' listed group matches the call's group.
        Dim IndexGruppoDefault As Integer = 0
        ' CurrentListItem always equals the index that the next item added to the combo will
        ' receive.
        CurrentListItem = 0

        'recupero dei dati gestione assistenza
        ButtonAssegnaChiamata.Enabled = True

        'carico il combo dei gruppi di supporto
        ImageComboGruppiSupporto.Clear()

        ' connessione meta dati
        SqlConnection1 = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' A failure here is only recorded; BooleanErrore then skips every query and the final
        ' Close.
        Try
            SqlConnection1.Open()
        Catch EccezioneSql As Exception
            BooleanErrore = True
            StringaLocalSQL = EccezioneSql.Message
        End Try

        If Not BooleanErrore Then

            ' Columns: 0 group SID, 1 assignment date, 2 and 3 the login names that suser_sname
            ' resolves from the assigning and assigned operators' SIDs. The organization GUID is
            ' concatenated inside quotes, while year and number are concatenated as unquoted
            ' numbers.
            StringaLocalSQL2 = "Select SIDGruppoSupporto, DataAssegnazione,"
            StringaLocalSQL2 = StringaLocalSQL2 & _
              " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione),"
            StringaLocalSQL2 = StringaLocalSQL2 & _
              " suser_sname(StoricoChiamate.SIDOperatoreAssegnato)"
            StringaLocalSQL2 = StringaLocalSQL2 & _
              " from StoricoChiamate"
            StringaLocalSQL2 = StringaLocalSQL2 & _
              " where SIDOrganizzazione = '" & _
              SIDOrganizzazione.ToString & "'"
            StringaLocalSQL2 = StringaLocalSQL2 & _
                "   and AnnoRiferimento = " & _
                AnnoRiferimento
            StringaLocalSQL2 = StringaLocalSQL2 & _
                "   and NumeroChiamata = " & _
                NumeroChiamata

            ' The three view queries return the same four columns in the same order, so the single
            ' reader block below works whichever query succeeds.
            StringaLocalSQL3 = "Select SIDGruppoSupporto, DataAssegnazione,"
            StringaLocalSQL3 = StringaLocalSQL3 & _
              " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnazione),"
            StringaLocalSQL3 = StringaLocalSQL3 & _
              " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato)"
            StringaLocalSQL3 = StringaLocalSQL3 & _
              " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
            StringaLocalSQL3 = StringaLocalSQL3 & _
              " where SIDOrganizzazione = '" & _
              SIDOrganizzazione.ToString & "'"
            StringaLocalSQL3 = StringaLocalSQL3 & _
                "   and AnnoRiferimento = " & _
                AnnoRiferimento
            StringaLocalSQL3 = StringaLocalSQL3 & _
                "   and NumeroChiamata = " & _
                NumeroChiamata

            StringaLocalSQL4 = "Select SIDGruppoSupporto, DataAssegnazione,"
            StringaLocalSQL4 = StringaLocalSQL4 & _
              " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnazione),"
            StringaLocalSQL4 = StringaLocalSQL4 & _
              " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato)"
            StringaLocalSQL4 = StringaLocalSQL4 & _
              " from VWStoricoChiamateAssegnateAMe"
            StringaLocalSQL4 = StringaLocalSQL4 & _
              " where SIDOrganizzazione = '" & _
              SIDOrganizzazione.ToString & "'"
            StringaLocalSQL4 = StringaLocalSQL4 & _
                "   and AnnoRiferimento = " & _
                AnnoRiferimento
            StringaLocalSQL4 = StringaLocalSQL4 & _
                "   and NumeroChiamata = " & _
                NumeroChiamata

            StringaLocalSQL5 = "Select SIDGruppoSupporto, DataAssegnazione,"
            StringaLocalSQL5 = StringaLocalSQL5 & _
              " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreAssegnazione),"
            StringaLocalSQL5 = StringaLocalSQL5 & _
              " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreAssegnato)"
            StringaLocalSQL5 = StringaLocalSQL5 & _
              " from VWStoricoChiamateChiuse"
            StringaLocalSQL5 = StringaLocalSQL5 & _
              " where SIDOrganizzazione = '" & _
              SIDOrganizzazione.ToString & "'"
            StringaLocalSQL5 = StringaLocalSQL5 & _
                "   and AnnoRiferimento = " & _
                AnnoRiferimento
            StringaLocalSQL5 = StringaLocalSQL5 & _
                "   and NumeroChiamata = " & _
                NumeroChiamata

            ' Each following query runs only if the previous ExecuteReader threw; a query that
            ' runs but finds no rows does not move the chain on here. Example: the base table and
            ' the first view throw, the second view succeeds, and the reader comes from
            ' VWStoricoChiamateAssegnateAMe.
            LocalSqlCommand = New SqlCommand(StringaLocalSQL2, SqlConnection1)
            Try
                LocalSqlDataReader = LocalSqlCommand.ExecuteReader()
            Catch EccezioneSql As Exception
                BooleanErrore1 = True
                StringaLocalSQL = EccezioneSql.Message
            End Try

            If BooleanErrore1 Then

                'eseguo la seconda query
                BooleanErrore1 = False
                LocalSqlCommand = New SqlCommand(StringaLocalSQL3, SqlConnection1)
                Try
                    LocalSqlDataReader = LocalSqlCommand.ExecuteReader()
                Catch EccezioneSql As Exception
                    BooleanErrore1 = True
                    StringaLocalSQL = EccezioneSql.Message
                End Try

                If BooleanErrore1 Then

                    'eseguo la terza query
                    BooleanErrore1 = False
                    LocalSqlCommand = New SqlCommand(StringaLocalSQL4, SqlConnection1)
                    Try
                        LocalSqlDataReader = LocalSqlCommand.ExecuteReader()
                    Catch EccezioneSql As Exception
                        BooleanErrore1 = True
                        StringaLocalSQL = EccezioneSql.Message
                    End Try

                    If BooleanErrore1 Then
                        BooleanErrore1 = False
                        ' Set before the closed-calls query runs, so an empty result from it does
                        ' not trigger the closed-calls retry further down.
                        DatiNonPresentiSuStoricoChiamate = True

                        'eseguo la quarta query
                        LocalSqlCommand = New SqlCommand(StringaLocalSQL5, SqlConnection1)
                        Try
                            LocalSqlDataReader = LocalSqlCommand.ExecuteReader()
                        Catch EccezioneSql As Exception
                            BooleanErrore1 = True
                            StringaLocalSQL = EccezioneSql.Message
                        End Try

                    End If

                End If

            End If

            ' If all four queries threw, nothing is read and the labels are not touched, and
            ' DataAssegnazione keeps the value it had before this call; that value then decides
            ' whether phase two runs.
            If Not BooleanErrore1 Then

                With LocalSqlDataReader
                    ' legge una riga
                    If .HasRows Then
                        ' Only the first row is used, even if the source returns more than one.
                        .Read()

                        ' Unlike the columns that follow, this read has no guard, so the group SID
                        ' is expected to be non-NULL.
                        SIDGruppoSupporto = .GetGuid(0)
                        Try
                            ' GetDateTime throws on a NULL date; the catch turns that into
                            ' DATA_DUMMY, which throughout this method means "not assigned".
                            DataAssegnazione = .GetDateTime(1)
                        Catch
                            DataAssegnazione = DATA_DUMMY
                        End Try

                        ' Logins are read only when a real date exists; with DATA_DUMMY both are
                        ' cleared so the labels come out blank.
                        If DataAssegnazione <> DATA_DUMMY Then

                            Try
                                ' suser_sname can return NULL when a SID no longer resolves;
                                ' GetString then throws and the placeholder "---\---" is shown
                                ' instead.
                                LoginOperatoreAssegnazione = .GetString(2)
                            Catch
                                LoginOperatoreAssegnazione = "---\---"
                            End Try

                            Try
                                LoginOperatoreAssegnato = .GetString(3)
                            Catch
                                LoginOperatoreAssegnato = "---\---"
                            End Try

                        Else
                            LoginOperatoreAssegnazione = ""
                            LoginOperatoreAssegnato = ""
                        End If

                    Else

                        ' No rows means no assignment: the call is reset to the system group with
                        ' no date or logins. The closed-calls retry is requested only if this
                        ' reader did not already come from that view.
                        SIDGruppoSupporto = GUID_SISTEMA
                        DataAssegnazione = DATA_DUMMY
                        LoginOperatoreAssegnazione = ""
                        LoginOperatoreAssegnato = ""
                        If Not DatiNonPresentiSuStoricoChiamate Then EsisteSuStoricoChiamate = True

                    End If

                    .Close()
                End With

                ' Retries on the closed-calls view. If that view has no rows either, the fields
                ' keep the reset values set just above.
                If EsisteSuStoricoChiamate Then

                    'eseguo la query sulle chiamate chiuse
                    BooleanErrore1 = False
                    ' StringaLocalSQL5 still holds the first-phase closed-calls query here,
                    ' because phase two only rebuilds it later.
                    LocalSqlCommand = New SqlCommand(StringaLocalSQL5, SqlConnection1)
                    Try
                        LocalSqlDataReader = LocalSqlCommand.ExecuteReader()
                    Catch EccezioneSql As Exception
                        BooleanErrore1 = True
                        StringaLocalSQL = StringaLocalSQL & " - " & EccezioneSql.Message
                    End Try

                    If Not BooleanErrore1 Then

                        With LocalSqlDataReader
                            ' legge una riga
                            If .HasRows Then
                                .Read()

                                SIDGruppoSupporto = .GetGuid(0)
                                Try
                                    DataAssegnazione = .GetDateTime(1)
                                Catch
                                    DataAssegnazione = DATA_DUMMY
                                End Try

                                If DataAssegnazione <> DATA_DUMMY Then

                                    Try
                                        LoginOperatoreAssegnazione = .GetString(2)
                                    Catch
                                        LoginOperatoreAssegnazione = "---\---"
                                    End Try

                                    Try
                                        LoginOperatoreAssegnato = .GetString(3)
                                    Catch
                                        LoginOperatoreAssegnato = "---\---"
                                    End Try

                                Else
                                    LoginOperatoreAssegnazione = ""
                                    LoginOperatoreAssegnato = ""
                                End If

                            End If

                            .Close()
                        End With

                    End If

                End If

                LabelOperatoreAssegnato2.Text = LoginOperatoreAssegnato
                LabelOperatoreAssegnazione2.Text = LoginOperatoreAssegnazione
                ' The date is shown in the FormatoDataOraLunga_internal format; DATA_DUMMY is
                ' shown as an empty label.
                If DataAssegnazione <> DATA_DUMMY Then
                    LabelDataAssegnazione2.Text = Format(DataAssegnazione, FormatoDataOraLunga_internal)
                Else
                    LabelDataAssegnazione2.Text = ""
                End If

            End If

            ' Phase two runs only for an assigned call. It joins GruppiSupportoOperatori on
            ' organization, group and assigned operator SID against SIDOperatoreNT to fetch the
            ' assignee's description.
            BooleanErrore1 = False
            If DataAssegnazione <> DATA_DUMMY Then

                StringaLocalSQL2 = _
                      "Select GruppiSupportoOperatori.DescrizioneOperatore as DescrizioneOperatore"
                StringaLocalSQL2 = StringaLocalSQL2 & _
                      " from StoricoChiamate"
                StringaLocalSQL2 = StringaLocalSQL2 & _
                      " inner join GruppiSupportoOperatori"
                StringaLocalSQL2 = StringaLocalSQL2 & _
                      "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                StringaLocalSQL2 = StringaLocalSQL2 & _
                      "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                StringaLocalSQL2 = StringaLocalSQL2 & _
                      "   and StoricoChiamate.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                StringaLocalSQL2 = StringaLocalSQL2 & _
                      " where StoricoChiamate.SIDOrganizzazione = '" & _
                      SIDOrganizzazione.ToString & "'"
                StringaLocalSQL2 = StringaLocalSQL2 & _
                    "   and StoricoChiamate.AnnoRiferimento = " & _
                    AnnoRiferimento
                StringaLocalSQL2 = StringaLocalSQL2 & _
                    "   and StoricoChiamate.NumeroChiamata = " & _
                    NumeroChiamata

                StringaLocalSQL3 = _
                      "Select GruppiSupportoOperatori.DescrizioneOperatore as DescrizioneOperatore"
                StringaLocalSQL3 = StringaLocalSQL3 & _
                      " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
                StringaLocalSQL3 = StringaLocalSQL3 & _
                      " inner join GruppiSupportoOperatori"
                StringaLocalSQL3 = StringaLocalSQL3 & _
                      "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                StringaLocalSQL3 = StringaLocalSQL3 & _
                      "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                StringaLocalSQL3 = StringaLocalSQL3 & _
                      "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                StringaLocalSQL3 = StringaLocalSQL3 & _
                      " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & _
                      SIDOrganizzazione.ToString & "'"
                StringaLocalSQL3 = StringaLocalSQL3 & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento = " & _
                    AnnoRiferimento
                StringaLocalSQL3 = StringaLocalSQL3 & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata = " & _
                    NumeroChiamata

                StringaLocalSQL4 = _
                      "Select GruppiSupportoOperatori.DescrizioneOperatore as DescrizioneOperatore"
                StringaLocalSQL4 = StringaLocalSQL4 & _
                      " from VWStoricoChiamateAssegnateAMe"
                StringaLocalSQL4 = StringaLocalSQL4 & _
                      " inner join GruppiSupportoOperatori"
                StringaLocalSQL4 = StringaLocalSQL4 & _
                      "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                StringaLocalSQL4 = StringaLocalSQL4 & _
                      "   and VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                StringaLocalSQL4 = StringaLocalSQL4 & _
                      "   and VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                StringaLocalSQL4 = StringaLocalSQL4 & _
                      " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & _
                      SIDOrganizzazione.ToString & "'"
                StringaLocalSQL4 = StringaLocalSQL4 & _
                    "   and VWStoricoChiamateAssegnateAMe.AnnoRiferimento = " & _
                    AnnoRiferimento
                StringaLocalSQL4 = StringaLocalSQL4 & _
                    "   and VWStoricoChiamateAssegnateAMe.NumeroChiamata = " & _
                    NumeroChiamata

                StringaLocalSQL5 = _
                      "Select GruppiSupportoOperatori.DescrizioneOperatore as DescrizioneOperatore"
                StringaLocalSQL5 = StringaLocalSQL5 & _
                      " from VWStoricoChiamateChiuse"
                StringaLocalSQL5 = StringaLocalSQL5 & _
                      " inner join GruppiSupportoOperatori"
                StringaLocalSQL5 = StringaLocalSQL5 & _
                      "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                StringaLocalSQL5 = StringaLocalSQL5 & _
                      "   and VWStoricoChiamateChiuse.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                StringaLocalSQL5 = StringaLocalSQL5 & _
                      "   and VWStoricoChiamateChiuse.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                StringaLocalSQL5 = StringaLocalSQL5 & _
                      " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & _
                      SIDOrganizzazione.ToString & "'"
                StringaLocalSQL5 = StringaLocalSQL5 & _
                    "   and VWStoricoChiamateChiuse.AnnoRiferimento = " & _
                    AnnoRiferimento
                StringaLocalSQL5 = StringaLocalSQL5 & _
                    "   and VWStoricoChiamateChiuse.NumeroChiamata = " & _
                    NumeroChiamata

                ' Uses the same fallback order as phase one: base table, the two views, then the
                ' closed-calls view, each tried only if the previous one threw.
                LocalSqlCommand = New SqlCommand(StringaLocalSQL2, SqlConnection1)
                Try
                    LocalSqlDataReader = LocalSqlCommand.ExecuteReader()
                Catch EccezioneSql As Exception
                    BooleanErrore1 = True
                    StringaLocalSQL = EccezioneSql.Message
                End Try

                If BooleanErrore1 Then

                    'eseguo la seconda query
                    BooleanErrore1 = False
                    LocalSqlCommand = New SqlCommand(StringaLocalSQL3, SqlConnection1)
                    Try
                        LocalSqlDataReader = LocalSqlCommand.ExecuteReader()
                    Catch EccezioneSql As Exception
                        BooleanErrore1 = True
                        StringaLocalSQL = EccezioneSql.Message
                    End Try

                    If BooleanErrore1 Then

                        'eseguo la terza query
                        BooleanErrore1 = False
                        LocalSqlCommand = New SqlCommand(StringaLocalSQL4, SqlConnection1)
                        Try
                            LocalSqlDataReader = LocalSqlCommand.ExecuteReader()
                        Catch EccezioneSql As Exception
                            BooleanErrore1 = True
                            StringaLocalSQL = EccezioneSql.Message
                        End Try

                        If BooleanErrore1 Then
                            ' Marks that the closed-calls view was reached, so an empty result
                            ' from it is not retried below.
                            DatiNonPresentiSuStoricoChiamate = True
                            BooleanErrore1 = False

                            'eseguo la quarta query
                            LocalSqlCommand = New SqlCommand(StringaLocalSQL5, SqlConnection1)
                            Try
                                LocalSqlDataReader = LocalSqlCommand.ExecuteReader()
                            Catch EccezioneSql As Exception
                                BooleanErrore1 = True
                                StringaLocalSQL = EccezioneSql.Message
                            End Try

                        End If

                    End If

                End If

                If Not BooleanErrore1 Then

                    With LocalSqlDataReader
                        ' legge una riga
                        If .HasRows Then
                            .Read()

                            ' Trim removes padding from the stored description.
                            DescrizioneOperatoreAssegnato = Trim(.GetString(0))

                        Else

                            DescrizioneOperatoreAssegnato = ""
                            ' An empty result from a source other than the closed-calls view
                            ' requests the retry below.
                            If Not DatiNonPresentiSuStoricoChiamate Then EsisteSuStoricoChiamate = True

                        End If

                        .Close()
                    End With

                    ' Retries the description on the closed-calls view; no rows there leaves an
                    ' empty description.
                    If EsisteSuStoricoChiamate Then

                        'eseguo la query sulle chiamate chiuse
                        BooleanErrore1 = False
                        LocalSqlCommand = New SqlCommand(StringaLocalSQL5, SqlConnection1)
                        Try
                            LocalSqlDataReader = LocalSqlCommand.ExecuteReader()
                        Catch EccezioneSql As Exception
                            BooleanErrore1 = True
                            StringaLocalSQL = StringaLocalSQL & " - " & EccezioneSql.Message
                        End Try

                        If Not BooleanErrore1 Then

                            With LocalSqlDataReader

                                ' legge una riga
                                If .HasRows Then
                                    .Read()

                                    DescrizioneOperatoreAssegnato = Trim(.GetString(0))

                                Else
                                    DescrizioneOperatoreAssegnato = ""
                                End If

                                .Close()

                            End With

                        End If

                    End If

                    ' Black text is used whenever some query ran, even if the description came out
                    ' empty.
                    LabelDescrizioneOperatoreAssegnato.ForeColor = System.Drawing.Color.Black
                    LabelDescrizioneOperatoreAssegnato.Text = DescrizioneOperatoreAssegnato

                Else
                    ' All four sources threw, and that is shown to the user in red as access
                    ' denied instead of as an error message.
                    LabelDescrizioneOperatoreAssegnato.ForeColor = System.Drawing.Color.Red
                    LabelDescrizioneOperatoreAssegnato.Text = My.Resources.ACCESSO_NEGATO
                End If

            Else
                ' Unassigned calls (DATA_DUMMY) have no assignee, so the description is cleared.
                LabelDescrizioneOperatoreAssegnato.Text = ""
            End If

            'eseguo la quinta query
            BooleanErrore1 = False

            'aggiungo come prima voce (come prima abbiamo il gruppo di default)
            NuovaImageComboItem = New ImageControlItem
            ' The "group not defined" entry is always item 0 and is tagged GUID_SISTEMA. It is the
            ' match when the call's group is GUID_SISTEMA, which includes the reset done when no
            ' assignment row was found.
            NuovaImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
            NuovaImageComboItem.Text = My.Resources.Gruppo_di_supporto_non_definito
            NuovaImageComboItem.Tag = GUID_SISTEMA
            ImageComboGruppiSupporto.AddItem(NuovaImageComboItem)
            If SIDGruppoSupporto = GUID_SISTEMA Then

                IndexGruppoDefault = CurrentListItem

            End If
            CurrentListItem = CurrentListItem + 1
            ' GUID_SISTEMA is excluded so the placeholder is not listed twice; the groups come
            ' back sorted by description.
            StringaLocalSQL1 = _
              "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
            StringaLocalSQL1 = StringaLocalSQL1 & _
              " from GruppiSupporto"
            StringaLocalSQL1 = StringaLocalSQL1 & _
              " where SIDOrganizzazione = '" & _
              SIDOrganizzazione.ToString & "'"
            StringaLocalSQL1 = StringaLocalSQL1 & _
                "   and SIDGruppoSupporto <> '" & _
                GUID_SISTEMA.ToString & "'"
            StringaLocalSQL1 = StringaLocalSQL1 & _
              " order by DescrizioneGruppoSupporto"
            LocalSqlCommand = New SqlCommand(StringaLocalSQL1, SqlConnection1)
            Try
                LocalSqlDataReader = LocalSqlCommand.ExecuteReader()
            Catch EccezioneSql As Exception
                BooleanErrore1 = True
                StringaLocalSQL = EccezioneSql.Message
            End Try

            If Not BooleanErrore1 Then
                ' legge una riga
                With LocalSqlDataReader
                    If .HasRows Then

                        ' Each row becomes one combo item tagged with its group SID. Example:
                        ' groups A, B, C with the call in B give items [not defined, A, B, C] and
                        ' IndexGruppoDefault 2.
                        Do While .Read()
                            SIDGruppoSupportoScelto = .GetGuid(0)
                            DescrizioneGruppoSupporto = Trim(.GetString(1))
                            'l'aggiunta di un elemento alla lista dei gruppi di supporto passa per la definizione
                            'di un elemento ImageControlItem
                            'creo un nuovo elemento e lo aggiungo al combo dei gruppi di supporto
                            NuovaImageComboItem = New ImageControlItem
                            NuovaImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                            NuovaImageComboItem.Text = DescrizioneGruppoSupporto
                            NuovaImageComboItem.Tag = SIDGruppoSupportoScelto
                            ImageComboGruppiSupporto.AddItem(NuovaImageComboItem)
                            ' When no group matches, IndexGruppoDefault keeps its earlier value,
                            ' so the placeholder at index 0 stays selected.
                            If SIDGruppoSupportoScelto = SIDGruppoSupporto Then

                                IndexGruppoDefault = CurrentListItem

                            End If
                            CurrentListItem = CurrentListItem + 1
                        Loop

                    End If

                    .Close()

                End With

            End If

            ' The selection is applied only after every item is added. If the group query failed,
            ' only the placeholder exists and index 0 is selected.
            ImageComboGruppiSupporto.SelectedIndex = IndexGruppoDefault
            ' The connection is closed only on this path, which is reached only when the open
            ' succeeded.
            SqlConnection1.Close()

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Opens the suspension dialog modally with the connection settings and the call key. CShort
    ''' and CInt throw OverflowException if the year or number is out of range. Only when the dialog
    ''' returns True does the control raise ValoriGiàModificati and reload the suspension and status
    ''' sections. The dialog is disposed in both cases.
    ''' </summary>
    Private Sub ButtonSospendiChiamata_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSospendiChiamata.Click
        Dim FormSospensione As New FormSospensioneChiamata250
        If FormSospensione.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione, CShort(AnnoRiferimento), CInt(NumeroChiamata), FormatoDataOraLunga_internal) Then
            RaiseEvent ValoriGiàModificati()
            CaricaDatiSospensioneChiamata()
            CaricaDatiStatoChiamata()
        End If
        FormSospensione.Dispose()
    End Sub

    ''' <summary>
    ''' Works like the suspension handler, but uses the closure dialog and reloads the closure and
    ''' status sections after a confirmed close.
    ''' </summary>
    Private Sub ButtonChiudiChiamata_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonChiudiChiamata.Click
        Dim FormChiusura As New FormChiusuraChiamata250
        If FormChiusura.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione, CShort(AnnoRiferimento), CInt(NumeroChiamata), FormatoDataOraLunga_internal) Then
            RaiseEvent ValoriGiàModificati()
            CaricaDatiChiusuraChiamata()
            CaricaDatiStatoChiamata()
        End If
        FormChiusura.Dispose()
    End Sub

End Class
