' Shows a modal dialog that lists the support groups of one organisation and adds the one the user
' picks as an authorised group for a problem type at level 1, 2 or 3. ShowDialogConDati stores the
' caller's server, database and identifiers in fields. It picks one of three loaders by which
' problem-type identifiers are GUID_NULLO, wraps the loaded groups as autocomplete items and opens
' the form. The loaders open a connection, add a fixed "all groups" entry, then query the default
' group and then the other groups into ListaGruppiSupporto_internal. ButtonOK_Click uses the same
' level test to call the matching stored-procedure wrapper for the selected group.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports System.Text
Public Class FormAggiungiGruppoSupportoAutorizzatoAperturaDigitazione

    ''' <summary>
    ''' Entry point callers use instead of plain ShowDialog. The SID arguments pick the level:
    ''' SIDTipoProblema2 and SIDTipoProblema3 set to GUID_NULLO mean level 1. SIDTipoProblema2 set
    ''' and SIDTipoProblema3 at GUID_NULLO mean level 2. Both set mean level 3. The method blocks
    ''' until the form closes.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                                      ByVal NomeDatabase As String, _
                                      ByVal ConnectionTimeOut As Short, _
                                      ByVal SIDOrganizzazione As Guid, _
                                      ByVal SIDTipoProblema1 As Guid, _
                                      ByVal SIDTipoProblema2 As Guid, _
                                      ByVal SIDTipoProblema3 As Guid) As Boolean
        Dim I As Integer = 0

        ' The values are copied into fields because the loaders, and later ButtonOK_Click, read
        ' them from there rather than from parameters. They are overwritten on every call, even
        ' when the list below is not reloaded.
        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3

        ' The groups are loaded and bound only while the list is empty, so a second call on the
        ' same instance reuses the first list. A failed connection leaves the list empty and
        ' allows a retry on the next call. A failure after the connection opened still leaves the
        ' "all groups" entry in the list, which blocks any reload.
        If ListaGruppiSupporto_internal.Count = 0 Then
            ' Level test, checked from the deepest missing level upward. For example, with
            ' SIDTipoProblema2 set and SIDTipoProblema3 equal to GUID_NULLO, the first test fails,
            ' the second succeeds, and the level 2 loader runs. ButtonOK_Click repeats this exact
            ' test, so the two places must stay in step.
            If SIDTipoProblema2 = GUID_NULLO Then
                CaricaListaGruppiSupportoPerTipoProblema1()
            Else
                If SIDTipoProblema3 = GUID_NULLO Then
                    CaricaListaGruppiSupportoPerTipoProblema2()
                Else
                    CaricaListaGruppiSupportoPerTipoProblema3()
                End If
            End If

            ' Each group becomes one autocomplete item. Its extended description is given twice,
            ' then its unique key, and the group object itself is attached so ButtonOK_Click can
            ' get it back through the item's Oggetto. The items keep the list order: the "all"
            ' entry, then the default group, then the sorted groups.
            For I = 0 To ListaGruppiSupporto_internal.Count - 1
                Dim OggettoDropDownAutocompleteOggettoLista As New DropDownAutocompleteOggettoLista(ListaGruppiSupporto_internal(I).DescrizioneEstesa, ListaGruppiSupporto_internal(I).DescrizioneEstesa, ListaGruppiSupporto_internal(I).ChiaveUnivoca, ListaGruppiSupporto_internal(I))
                ListaElementiDropDownGruppiSupporto_internal.Add(OggettoDropDownAutocompleteOggettoLista)
            Next

            ' The item list is bound once. Later calls that skip loading leave this binding in
            ' place.
            DropDownAutocompleteGruppiSupporto.DataSource = ListaElementiDropDownGruppiSupporto_internal
        End If

        ' Modal display, which returns only after Me.Close in ButtonOK_Click or after the user
        ' dismisses the form.
        ShowDialog()
    End Function

    ''' <summary>
    ''' Connection settings. They are passed to SP.StringaConnessione by each loader to build the
    ''' connection string, and to the stored-procedure wrappers on OK.
    ''' </summary>
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    ''' <summary>
    ''' Timeout handed to every StoredProcedures.SP instance this form creates, and the value used
    ''' if ShowDialogConDati never set it.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short = 30

    ''' <summary>
    ''' Organisation and problem-type identifiers shared by the loaders and the OK handler.
    ''' GUID_NULLO in SIDTipoProblema2 or SIDTipoProblema3 marks that level as unused.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO
    Private SIDTipoProblema1_internal As Guid = GUID_NULLO
    Private SIDTipoProblema2_internal As Guid = GUID_NULLO
    Private SIDTipoProblema3_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' Autocomplete items bound to the dropdown. Each item wraps the matching entry of
    ''' ListaGruppiSupporto_internal.
    ''' </summary>
    Private ListaElementiDropDownGruppiSupporto_internal As New List(Of DropDownAutocompleteOggettoLista)
    ''' <summary>
    ''' Groups filled by the loaders. Its count doubles as the "already loaded" flag tested in
    ''' ShowDialogConDati.
    ''' </summary>
    Private ListaGruppiSupporto_internal As New List(Of StoredProcedures.OggettoGruppoSupporto)

    Private Icone_internal As New Icone

    ''' <summary>
    ''' Runs after ShowDialogConDati has bound the data, because ShowDialog triggers Load. It sets
    ''' the captions and tab order only.
    ''' </summary>
    Private Sub FormAggiungiGruppoSupportoAutorizzato_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        ' A transparent label background lets whatever lies behind the label show through.
        LabelDescrizioneGruppoSupporto.BackColor = Color.Transparent

        'Impostazione del TAB INDEX dei vari controlli
        Dim IndiceTabIndex As Integer = 0
        ' The counter gives the dropdown 0, OK 1 and Annulla 2, so focus moves in that order.
        ' Inserting a control means adding one line at the right place.
        DropDownAutocompleteGruppiSupporto.TabIndex = IndiceTabIndex : IndiceTabIndex += 1
        ButtonOK.TabIndex = IndiceTabIndex : IndiceTabIndex += 1
        ButtonAnnulla.TabIndex = IndiceTabIndex : IndiceTabIndex += 1

    End Sub

    ''' <summary>
    ''' Takes every visible caption from the project resources, so the form follows the resource
    ''' language in use.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Selezionare_un_elemento
        LabelDescrizioneGruppoSupporto.Text = My.Resources.Gruppo_supporto
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Level 1 loader, with no permission filter. It adds the "all groups" entry, then the default
    ''' group if it exists, then every other group of the organisation sorted by descriptions.
    ''' Errors are stored in MessaggioErrore and ErroreDiConnessione, and each later step is skipped
    ''' once the flag is set.
    ''' </summary>
    Public Sub CaricaListaGruppiSupportoPerTipoProblema1()
        Dim SqlConnection As SqlClient.SqlConnection
        Dim SqlCommand As SqlClient.SqlCommand
        Dim SqlDataReader As SqlClient.SqlDataReader

        Dim ErroreDiConnessione As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim StringaSQL As String

        Dim SIDTipoGruppoSupporto1 As Guid
        Dim SIDTipoGruppoSupporto2 As Guid
        Dim SIDGruppoSupporto As Guid

        Dim CodiceInterno As String = ""
        Dim DescrizioneTipoGruppoSupporto1 As String = ""
        Dim DescrizioneTipoGruppoSupporto2 As String = ""
        Dim DescrizioneGruppoSupporto As String = ""

        Dim I As Integer

        'Istanziazione degli oggetti
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        'Connessione al database
        SqlConnection = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        ' An open failure is caught rather than thrown. This sets the flag that sends control to
        ' the message box at the end and leaves the list untouched.
        Try
            SqlConnection.Open()
        Catch ex As Exception
            ErroreDiConnessione = True
            MessaggioErrore = ex.Message
        End Try

        ' Everything from here on needs an open connection, and the connection is closed only
        ' inside this branch.
        If Not ErroreDiConnessione Then
            'Aggiunta del gruppo forzato a TUTTI I GRUPPI
            Dim OggettoGruppoSupporto As New StoredProcedures.OggettoGruppoSupporto(GUID_NULLO, _
                                                                                    GUID_NULLO, _
                                                                                    GUID_NULLO, _
                                                                                    My.Resources.TUTTI_I_GRUPPI_DI_SUPPORTO, _
                                                                                    "", _
                                                                                    "", _
                                                                                    "", _
                                                                                    "", _
                                                                                    "")
            ' Added before any query, so it is always the first choice. Its three identifiers are
            ' GUID_NULLO and only the first description is filled, so choosing it sends three
            ' GUID_NULLO values to the stored procedure.
            ListaGruppiSupporto_internal.Add(OggettoGruppoSupporto)

            '--CERCA IL GRUPPO PREDEFINITO
            StringaSQL = "select TipiGruppoSupporto1.SIDTipoGruppoSupporto1, TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1,"
            StringaSQL += "  TipiGruppoSupporto2.SIDTipoGruppoSupporto2, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2,"
            StringaSQL += "  GruppiSupporto.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto"
            StringaSQL += "  from GruppiSupporto"
            ' TipiGruppoSupporto1 is joined on organisation plus type 1, and TipiGruppoSupporto2
            ' on organisation plus types 1 and 2. A group whose type rows are missing in the same
            ' organisation is dropped by these inner joins.
            StringaSQL += "  inner join TipiGruppoSupporto1"
            StringaSQL += "    on (GruppiSupporto.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
            StringaSQL += "    and GruppiSupporto.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1)"
            StringaSQL += "  inner join TipiGruppoSupporto2"
            StringaSQL += "    on (GruppiSupporto.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
            StringaSQL += "    and GruppiSupporto.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
            StringaSQL += "    and GruppiSupporto.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2)"
            ' The default group is the row whose three identifiers all equal GUID_SISTEMA. At most
            ' one row is expected, since only the first is read below.
            StringaSQL += "  where GruppiSupporto.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            StringaSQL += "    and TipiGruppoSupporto1.SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString & "'"
            StringaSQL += "    and TipiGruppoSupporto2.SIDTipoGruppoSupporto2 = '" & GUID_SISTEMA.ToString & "'"
            StringaSQL += "    and GruppiSupporto.SIDGruppoSupporto = '" & GUID_SISTEMA.ToString & "'"
            StringaSQL += "  order by TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2, GruppiSupporto.DescrizioneGruppoSupporto"

            ' The SELECT column order fixes the reader indexes used below: 0 is a Guid, 1 a
            ' string, 2 a Guid, 3 a string, 4 a Guid and 5 a string.
            SqlCommand = New SqlClient.SqlCommand(StringaSQL, SqlConnection)

            ' A query error only sets the flag and the message. The message box below is reached
            ' only when opening the connection failed, so a query error here ends loading without
            ' a message.
            Try
                SqlDataReader = SqlCommand.ExecuteReader
            Catch ex As Exception
                MessaggioErrore = ex.Message
                ErroreDiConnessione = True
            End Try

            If Not ErroreDiConnessione Then
                With SqlDataReader
                    ' A single Read takes only the first row. HasRows guards the case where no
                    ' default group exists, and then no default entry is added.
                    If .HasRows Then
                        .Read()

                        I = 0

                        SIDTipoGruppoSupporto1 = .GetGuid(I) : I += 1
                        ' GetString throws on a database NULL, so the description columns must not
                        ' be NULL. Trim removes padding such as that from fixed-length char
                        ' columns.
                        DescrizioneTipoGruppoSupporto1 = Trim(.GetString(I)) : I += 1

                        SIDTipoGruppoSupporto2 = .GetGuid(I) : I += 1
                        DescrizioneTipoGruppoSupporto2 = Trim(.GetString(I)) : I += 1

                        SIDGruppoSupporto = .GetGuid(I) : I += 1
                        DescrizioneGruppoSupporto = Trim(.GetString(I)) : I += 1

                        'Aggiunta del GRUPPO PREDEFINITO
                        Dim OggettoGruppoSupporto2 As New OggettoGruppoSupporto(GUID_SISTEMA, _
                                                                                GUID_SISTEMA, _
                                                                                GUID_SISTEMA, _
                                                                                My.Resources.Tipo_di_gruppo_di_supporto_predefinito, _
                                                                                My.Resources.Tipo_di_gruppo_di_supporto_predefinito, _
                                                                                DescrizioneGruppoSupporto, _
                                                                                "", _
                                                                                "", _
                                                                                "")
                        ' The default entry keeps GUID_SISTEMA as its three identifiers. Its type
                        ' descriptions come from the resources, not from the row read, and only
                        ' the group description is taken from the database.
                        ListaGruppiSupporto_internal.Add(OggettoGruppoSupporto2)
                    End If

                    ' The reader must be closed before the next command runs on the same
                    ' connection, since a SqlConnection without multiple active result sets
                    ' accepts only one open reader.
                    .Close()
                End With


                '--CERCA I GRUPPI DI SUPPORTO
                StringaSQL = "select TipiGruppoSupporto1.SIDTipoGruppoSupporto1, TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1,"
                StringaSQL += "  TipiGruppoSupporto2.SIDTipoGruppoSupporto2, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2,"
                StringaSQL += "  GruppiSupporto.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto"
                StringaSQL += "  from GruppiSupporto"
                StringaSQL += "  inner join TipiGruppoSupporto1"
                StringaSQL += "    on (GruppiSupporto.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                StringaSQL += "    and GruppiSupporto.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1)"
                StringaSQL += "  inner join TipiGruppoSupporto2"
                StringaSQL += "    on (GruppiSupporto.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                StringaSQL += "    and GruppiSupporto.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                StringaSQL += "    and GruppiSupporto.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2)"
                StringaSQL += "  where GruppiSupporto.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                ' Each identifier is tested on its own, so any row with even one of the three
                ' equal to GUID_SISTEMA is left out. For example, a group under type 1
                ' GUID_SISTEMA but with its own group id falls in neither query.
                StringaSQL += "    and TipiGruppoSupporto1.SIDTipoGruppoSupporto1 <> '" & GUID_SISTEMA.ToString & "'"
                StringaSQL += "    and TipiGruppoSupporto2.SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString & "'"
                StringaSQL += "    and GruppiSupporto.SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"
                StringaSQL += "  order by TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2, GruppiSupporto.DescrizioneGruppoSupporto"

                SqlCommand = New SqlClient.SqlCommand(StringaSQL, SqlConnection)

                Try
                    SqlDataReader = SqlCommand.ExecuteReader
                Catch ex As Exception
                    MessaggioErrore = ex.Message
                    ErroreDiConnessione = True
                End Try

                If Not ErroreDiConnessione Then
                    With SqlDataReader
                        If .HasRows Then
                            ' Unlike the default query, every row is read. The ORDER BY on the
                            ' three descriptions sets the order the user sees after the first
                            ' entries.
                            Do While .Read()

                                I = 0

                                SIDTipoGruppoSupporto1 = .GetGuid(I) : I += 1
                                DescrizioneTipoGruppoSupporto1 = Trim(.GetString(I)) : I += 1

                                SIDTipoGruppoSupporto2 = .GetGuid(I) : I += 1
                                DescrizioneTipoGruppoSupporto2 = Trim(.GetString(I)) : I += 1

                                SIDGruppoSupporto = .GetGuid(I) : I += 1
                                DescrizioneGruppoSupporto = Trim(.GetString(I)) : I += 1

                                Dim OggettoGruppoSupporto2 As New StoredProcedures.OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                                                                                         SIDTipoGruppoSupporto2, _
                                                                                                         SIDGruppoSupporto, _
                                                                                                         DescrizioneTipoGruppoSupporto1, _
                                                                                                         DescrizioneTipoGruppoSupporto2, _
                                                                                                         DescrizioneGruppoSupporto, _
                                                                                                         "", _
                                                                                                         "", _
                                                                                                         "")
                                ' Entries are appended after the "all" and default entries, so
                                ' their position in the list reflects the query order.
                                ListaGruppiSupporto_internal.Add(OggettoGruppoSupporto2)

                            Loop
                        End If

                        .Close()
                    End With

                End If

            End If

            ' Closed only on this branch. When the open failed, there is nothing to close.
            SqlConnection.Close()
        Else
            ' Shown only for a failed open, using the exception text kept in MessaggioErrore.
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Level 2 loader. It matches the level 1 loader except for the "all" entry's resource text and
    ''' an extra seventh column, a call to
    ''' dbo.FNTipoProblemaGruppoSupportoAutorizzatoAperturaEreditato. Each row, including the
    ''' default group, is added only when that column reads True.
    ''' </summary>
    Public Sub CaricaListaGruppiSupportoPerTipoProblema2()
        Dim SqlConnection As SqlClient.SqlConnection
        Dim SqlCommand As SqlClient.SqlCommand
        Dim SqlDataReader As SqlClient.SqlDataReader

        Dim ErroreDiConnessione As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim StringaSQL As String

        Dim SIDTipoGruppoSupporto1 As Guid
        Dim SIDTipoGruppoSupporto2 As Guid
        Dim SIDGruppoSupporto As Guid

        Dim CodiceInterno As String = ""
        Dim DescrizioneTipoGruppoSupporto1 As String = ""
        Dim DescrizioneTipoGruppoSupporto2 As String = ""
        Dim DescrizioneGruppoSupporto As String = ""

        Dim I As Integer

        'Istanziazione degli oggetti
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)
        ' The ModuliComuni instance gets the same timeout as SP.
        Dim ModuliComuni As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        'Connessione al database
        SqlConnection = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            SqlConnection.Open()
        Catch ex As Exception
            ErroreDiConnessione = True
            MessaggioErrore = ex.Message
        End Try

        If Not ErroreDiConnessione Then
            'Aggiunta del gruppo forzato a TUTTI I GRUPPI
            Dim OggettoGruppoSupporto As New StoredProcedures.OggettoGruppoSupporto(GUID_NULLO, _
                                                                                    GUID_NULLO, _
                                                                                    GUID_NULLO, _
                                                                                    My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE, _
                                                                                    "", _
                                                                                    "", _
                                                                                    "", _
                                                                                    "", _
                                                                                    "")
            ListaGruppiSupporto_internal.Add(OggettoGruppoSupporto)

            '--CERCA IL GRUPPO PREDEFINITO
            StringaSQL = "select TipiGruppoSupporto1.SIDTipoGruppoSupporto1, TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1,"
            StringaSQL += "  TipiGruppoSupporto2.SIDTipoGruppoSupporto2, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2,"
            StringaSQL += "  GruppiSupporto.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto,"
            ' The SQL function gets the organisation, SIDTipoProblema1 and GUID_NULLO in the
            ' second problem-type slot, then the three default identifiers as GUID_SISTEMA. The
            ' level 3 loader fills the second slot with SIDTipoProblema2 instead.
            StringaSQL += "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoAperturaEreditato('" & SIDOrganizzazione_internal.ToString & "',"
            StringaSQL += "        '" & SIDTipoProblema1_internal.ToString & "',"
            StringaSQL += "        '" & GUID_NULLO.ToString & "',"
            StringaSQL += "        '" & GUID_SISTEMA.ToString & "',"
            StringaSQL += "        '" & GUID_SISTEMA.ToString & "',"
            StringaSQL += "        '" & GUID_SISTEMA.ToString & "')"
            StringaSQL += "  from GruppiSupporto"
            StringaSQL += "  inner join TipiGruppoSupporto1"
            StringaSQL += "    on (GruppiSupporto.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
            StringaSQL += "    and GruppiSupporto.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1)"
            StringaSQL += "  inner join TipiGruppoSupporto2"
            StringaSQL += "    on (GruppiSupporto.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
            StringaSQL += "    and GruppiSupporto.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
            StringaSQL += "    and GruppiSupporto.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2)"
            StringaSQL += "  where GruppiSupporto.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            StringaSQL += "    and TipiGruppoSupporto1.SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString & "'"
            StringaSQL += "    and TipiGruppoSupporto2.SIDTipoGruppoSupporto2 = '" & GUID_SISTEMA.ToString & "'"
            StringaSQL += "    and GruppiSupporto.SIDGruppoSupporto = '" & GUID_SISTEMA.ToString & "'"
            StringaSQL += "  order by TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2, GruppiSupporto.DescrizioneGruppoSupporto"

            SqlCommand = New SqlClient.SqlCommand(StringaSQL, SqlConnection)

            Try
                SqlDataReader = SqlCommand.ExecuteReader
            Catch ex As Exception
                MessaggioErrore = ex.Message
                ErroreDiConnessione = True
            End Try

            If Not ErroreDiConnessione Then
                With SqlDataReader
                    If .HasRows Then
                        .Read()

                        I = 0

                        SIDTipoGruppoSupporto1 = .GetGuid(I) : I += 1
                        DescrizioneTipoGruppoSupporto1 = Trim(.GetString(I)) : I += 1

                        SIDTipoGruppoSupporto2 = .GetGuid(I) : I += 1
                        DescrizioneTipoGruppoSupporto2 = Trim(.GetString(I)) : I += 1

                        SIDGruppoSupporto = .GetGuid(I) : I += 1
                        DescrizioneGruppoSupporto = Trim(.GetString(I)) : I += 1

                        ' Column index 6 is the function result read as a bit, so the function
                        ' must return a non-NULL boolean. When it reads False, the default group
                        ' is not offered at all.
                        If .GetBoolean(I) Then
                            'Aggiunta del GRUPPO PREDEFINITO
                            Dim OggettoGruppoSupporto2 As New OggettoGruppoSupporto(GUID_SISTEMA, _
                                                                                    GUID_SISTEMA, _
                                                                                    GUID_SISTEMA, _
                                                                                    My.Resources.Tipo_di_gruppo_di_supporto_predefinito, _
                                                                                    My.Resources.Tipo_di_gruppo_di_supporto_predefinito, _
                                                                                    DescrizioneGruppoSupporto, _
                                                                                    "", _
                                                                                    "", _
                                                                                    "")
                            ListaGruppiSupporto_internal.Add(OggettoGruppoSupporto2)
                        End If

                    End If

                    .Close()
                End With


                '--CERCA I GRUPPI DI SUPPORTO
                StringaSQL = "select TipiGruppoSupporto1.SIDTipoGruppoSupporto1, TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1,"
                StringaSQL += "  TipiGruppoSupporto2.SIDTipoGruppoSupporto2, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2,"
                StringaSQL += "  GruppiSupporto.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto,"
                ' Here the function is called per row with that row's own three identifiers, so
                ' each group is tested on its own.
                StringaSQL += "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoAperturaEreditato('" & SIDOrganizzazione_internal.ToString & "',"
                StringaSQL += "        '" & SIDTipoProblema1_internal.ToString & "',"
                StringaSQL += "        '" & GUID_NULLO.ToString & "',"
                StringaSQL += "        TipiGruppoSupporto1.SIDTipoGruppoSupporto1,"
                StringaSQL += "        TipiGruppoSupporto2.SIDTipoGruppoSupporto2,"
                StringaSQL += "        GruppiSupporto.SIDGruppoSupporto)"
                StringaSQL += "  from GruppiSupporto"
                StringaSQL += "  inner join TipiGruppoSupporto1"
                StringaSQL += "    on (GruppiSupporto.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                StringaSQL += "    and GruppiSupporto.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1)"
                StringaSQL += "  inner join TipiGruppoSupporto2"
                StringaSQL += "    on (GruppiSupporto.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                StringaSQL += "    and GruppiSupporto.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                StringaSQL += "    and GruppiSupporto.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2)"
                StringaSQL += "  where GruppiSupporto.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "    and TipiGruppoSupporto1.SIDTipoGruppoSupporto1 <> '" & GUID_SISTEMA.ToString & "'"
                StringaSQL += "    and TipiGruppoSupporto2.SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString & "'"
                StringaSQL += "    and GruppiSupporto.SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"
                StringaSQL += "  order by TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2, GruppiSupporto.DescrizioneGruppoSupporto"

                SqlCommand = New SqlClient.SqlCommand(StringaSQL, SqlConnection)

                Try
                    SqlDataReader = SqlCommand.ExecuteReader
                Catch ex As Exception
                    MessaggioErrore = ex.Message
                    ErroreDiConnessione = True
                End Try

                If Not ErroreDiConnessione Then
                    With SqlDataReader
                        If .HasRows Then
                            Do While .Read()

                                I = 0

                                SIDTipoGruppoSupporto1 = .GetGuid(I) : I += 1
                                DescrizioneTipoGruppoSupporto1 = Trim(.GetString(I)) : I += 1

                                SIDTipoGruppoSupporto2 = .GetGuid(I) : I += 1
                                DescrizioneTipoGruppoSupporto2 = Trim(.GetString(I)) : I += 1

                                SIDGruppoSupporto = .GetGuid(I) : I += 1
                                DescrizioneGruppoSupporto = Trim(.GetString(I)) : I += 1

                                ' Same rule as for the default row: groups whose function result
                                ' reads False stay out of the list and cannot be chosen.
                                If .GetBoolean(I) Then
                                    Dim OggettoGruppoSupporto2 As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                                                                            SIDTipoGruppoSupporto2, _
                                                                                            SIDGruppoSupporto, _
                                                                                            DescrizioneTipoGruppoSupporto1, _
                                                                                            DescrizioneTipoGruppoSupporto2, _
                                                                                            DescrizioneGruppoSupporto, _
                                                                                            "", _
                                                                                            "", _
                                                                                            "")
                                    ListaGruppiSupporto_internal.Add(OggettoGruppoSupporto2)
                                End If

                            Loop
                        End If

                        .Close()
                    End With

                End If
            End If

            ' The connection is closed on the success path, as in the level 1 loader.
            SqlConnection.Close()
        Else
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Level 3 loader. It matches the level 2 loader, except that the SQL function gets
    ''' SIDTipoProblema2 in its second problem-type slot, so the test is made against the level 2
    ''' parent of the level 3 type being edited.
    ''' </summary>
    Public Sub CaricaListaGruppiSupportoPerTipoProblema3()

        Dim SqlConnection As SqlClient.SqlConnection
        Dim SqlCommand As SqlClient.SqlCommand
        Dim SqlDataReader As SqlClient.SqlDataReader

        Dim ErroreDiConnessione As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim StringaSQL As String

        Dim SIDTipoGruppoSupporto1 As Guid
        Dim SIDTipoGruppoSupporto2 As Guid
        Dim SIDGruppoSupporto As Guid

        Dim CodiceInterno As String = ""
        Dim DescrizioneTipoGruppoSupporto1 As String = ""
        Dim DescrizioneTipoGruppoSupporto2 As String = ""
        Dim DescrizioneGruppoSupporto As String = ""

        Dim I As Integer

        'Istanziazione degli oggetti
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim ModuliComuni As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        'Connessione al database
        SqlConnection = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            SqlConnection.Open()
        Catch ex As Exception
            ErroreDiConnessione = True
            MessaggioErrore = ex.Message
        End Try

        If Not ErroreDiConnessione Then
            'Aggiunta del gruppo forzato a TUTTI I GRUPPI
            Dim OggettoGruppoSupporto As New StoredProcedures.OggettoGruppoSupporto(GUID_NULLO, _
                                                                                    GUID_NULLO, _
                                                                                    GUID_NULLO, _
                                                                                    My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE, _
                                                                                    "", _
                                                                                    "", _
                                                                                    "", _
                                                                                    "", _
                                                                                    "")
            ListaGruppiSupporto_internal.Add(OggettoGruppoSupporto)

            '--CERCA IL GRUPPO PREDEFINITO
            StringaSQL = "select TipiGruppoSupporto1.SIDTipoGruppoSupporto1, TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1,"
            StringaSQL += "  TipiGruppoSupporto2.SIDTipoGruppoSupporto2, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2,"
            StringaSQL += "  GruppiSupporto.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto,"
            StringaSQL += "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoAperturaEreditato('" & SIDOrganizzazione_internal.ToString & "',"
            StringaSQL += "        '" & SIDTipoProblema1_internal.ToString & "',"
            ' This is the only change from the level 2 default query: the real level 2 identifier
            ' replaces GUID_NULLO.
            StringaSQL += "        '" & SIDTipoProblema2_internal.ToString & "',"
            StringaSQL += "        '" & GUID_SISTEMA.ToString & "',"
            StringaSQL += "        '" & GUID_SISTEMA.ToString & "',"
            StringaSQL += "        '" & GUID_SISTEMA.ToString & "')"
            StringaSQL += "  from GruppiSupporto"
            StringaSQL += "  inner join TipiGruppoSupporto1"
            StringaSQL += "    on (GruppiSupporto.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
            StringaSQL += "    and GruppiSupporto.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1)"
            StringaSQL += "  inner join TipiGruppoSupporto2"
            StringaSQL += "    on (GruppiSupporto.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
            StringaSQL += "    and GruppiSupporto.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
            StringaSQL += "    and GruppiSupporto.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2)"
            StringaSQL += "  where GruppiSupporto.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            StringaSQL += "    and TipiGruppoSupporto1.SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString & "'"
            StringaSQL += "    and TipiGruppoSupporto2.SIDTipoGruppoSupporto2 = '" & GUID_SISTEMA.ToString & "'"
            StringaSQL += "    and GruppiSupporto.SIDGruppoSupporto = '" & GUID_SISTEMA.ToString & "'"
            StringaSQL += "  order by TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2, GruppiSupporto.DescrizioneGruppoSupporto"

            SqlCommand = New SqlClient.SqlCommand(StringaSQL, SqlConnection)

            Try
                SqlDataReader = SqlCommand.ExecuteReader
            Catch ex As Exception
                MessaggioErrore = ex.Message
                ErroreDiConnessione = True
            End Try

            If Not ErroreDiConnessione Then
                With SqlDataReader
                    If .HasRows Then
                        .Read()

                        I = 0

                        SIDTipoGruppoSupporto1 = .GetGuid(I) : I += 1
                        DescrizioneTipoGruppoSupporto1 = Trim(.GetString(I)) : I += 1

                        SIDTipoGruppoSupporto2 = .GetGuid(I) : I += 1
                        DescrizioneTipoGruppoSupporto2 = Trim(.GetString(I)) : I += 1

                        SIDGruppoSupporto = .GetGuid(I) : I += 1
                        DescrizioneGruppoSupporto = Trim(.GetString(I)) : I += 1

                        If .GetBoolean(I) Then
                            'Aggiunta del GRUPPO PREDEFINITO
                            Dim OggettoGruppoSupporto2 As New OggettoGruppoSupporto(GUID_SISTEMA, _
                                                                                    GUID_SISTEMA, _
                                                                                    GUID_SISTEMA, _
                                                                                    My.Resources.Tipo_di_gruppo_di_supporto_predefinito, _
                                                                                    My.Resources.Tipo_di_gruppo_di_supporto_predefinito, _
                                                                                    DescrizioneGruppoSupporto, _
                                                                                    "", _
                                                                                    "", _
                                                                                    "")
                            ListaGruppiSupporto_internal.Add(OggettoGruppoSupporto2)
                        End If

                    End If

                    .Close()
                End With


                '--CERCA I GRUPPI DI SUPPORTO
                StringaSQL = "select TipiGruppoSupporto1.SIDTipoGruppoSupporto1, TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1,"
                StringaSQL += "  TipiGruppoSupporto2.SIDTipoGruppoSupporto2, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2,"
                StringaSQL += "  GruppiSupporto.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto,"
                StringaSQL += "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoAperturaEreditato('" & SIDOrganizzazione_internal.ToString & "',"
                StringaSQL += "        '" & SIDTipoProblema1_internal.ToString & "',"
                StringaSQL += "        '" & SIDTipoProblema2_internal.ToString & "',"
                ' As in the level 2 group query, the last three arguments come from each row, so
                ' the function result column is worked out per group.
                StringaSQL += "        TipiGruppoSupporto1.SIDTipoGruppoSupporto1,"
                StringaSQL += "        TipiGruppoSupporto2.SIDTipoGruppoSupporto2,"
                StringaSQL += "        GruppiSupporto.SIDGruppoSupporto)"
                StringaSQL += "  from GruppiSupporto"
                StringaSQL += "  inner join TipiGruppoSupporto1"
                StringaSQL += "    on (GruppiSupporto.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                StringaSQL += "    and GruppiSupporto.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1)"
                StringaSQL += "  inner join TipiGruppoSupporto2"
                StringaSQL += "    on (GruppiSupporto.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                StringaSQL += "    and GruppiSupporto.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                StringaSQL += "    and GruppiSupporto.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2)"
                StringaSQL += "  where GruppiSupporto.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL += "    and TipiGruppoSupporto1.SIDTipoGruppoSupporto1 <> '" & GUID_SISTEMA.ToString & "'"
                StringaSQL += "    and TipiGruppoSupporto2.SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString & "'"
                StringaSQL += "    and GruppiSupporto.SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"
                StringaSQL += "  order by TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2, GruppiSupporto.DescrizioneGruppoSupporto"

                SqlCommand = New SqlClient.SqlCommand(StringaSQL, SqlConnection)

                Try
                    SqlDataReader = SqlCommand.ExecuteReader
                Catch ex As Exception
                    MessaggioErrore = ex.Message
                    ErroreDiConnessione = True
                End Try

                If Not ErroreDiConnessione Then
                    With SqlDataReader
                        If .HasRows Then
                            Do While .Read()

                                I = 0

                                SIDTipoGruppoSupporto1 = .GetGuid(I) : I += 1
                                DescrizioneTipoGruppoSupporto1 = Trim(.GetString(I)) : I += 1

                                SIDTipoGruppoSupporto2 = .GetGuid(I) : I += 1
                                DescrizioneTipoGruppoSupporto2 = Trim(.GetString(I)) : I += 1

                                SIDGruppoSupporto = .GetGuid(I) : I += 1
                                DescrizioneGruppoSupporto = Trim(.GetString(I)) : I += 1

                                ' Index 6 again holds the function result. Only rows that read
                                ' True reach the list.
                                If .GetBoolean(I) Then
                                    Dim OggettoGruppoSupporto2 As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                                                                            SIDTipoGruppoSupporto2, _
                                                                                            SIDGruppoSupporto, _
                                                                                            DescrizioneTipoGruppoSupporto1, _
                                                                                            DescrizioneTipoGruppoSupporto2, _
                                                                                            DescrizioneGruppoSupporto, _
                                                                                            "", _
                                                                                            "", _
                                                                                            "")
                                    ListaGruppiSupporto_internal.Add(OggettoGruppoSupporto2)
                                End If


                            Loop
                        End If

                        .Close()
                    End With

                End If

            End If

            SqlConnection.Close()
        Else
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Handles the dropdown's count of items left after filtering. For example, typed text that
    ''' matches nothing gives 0 and disables OK, and any match enables it again.
    ''' </summary>
    Private Sub DropDownAutocompleteGruppiSupporto_NumeroItemFiltrati(ByVal NumeroItems As Long) Handles DropDownAutocompleteGruppiSupporto.NumeroItemFiltrati
        If NumeroItems = 0 Then
            ButtonOK.Enabled = False
        Else
            ButtonOK.Enabled = True
        End If
    End Sub

    Private Sub DropDownAutocompleteGruppiSupporto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DropDownAutocompleteGruppiSupporto.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Gets the group attached to the selected item and calls the stored-procedure wrapper for the
    ''' current level. It closes the form only when SP.ErroreProcedura is False, so the user can
    ''' retry or change the choice after an error.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim DropDownAutocompleteOggettoLista As DropDownAutocompleteOggettoLista
        Dim OggettoGruppoSupporto As OggettoGruppoSupporto

        Dim ErroreOggettoDropDownOGruppoSupportoDefunto As Boolean = False

        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)
        'Carica l'Item Selezionato
        Try
            ' The assignment casts SelectedItem to DropDownAutocompleteOggettoLista. A failing
            ' cast is caught and reported, and the flag then stops the save.
            DropDownAutocompleteOggettoLista = DropDownAutocompleteGruppiSupporto.SelectedItem
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ErroreOggettoDropDownOGruppoSupportoDefunto = True
        End Try

        ' Both a failed cast and an empty selection skip the save, and the dialog stays open
        ' either way.
        If ErroreOggettoDropDownOGruppoSupportoDefunto = False And DropDownAutocompleteOggettoLista IsNot Nothing Then
            OggettoGruppoSupporto = DropDownAutocompleteOggettoLista.Oggetto

            ' Same level test as in ShowDialogConDati, so the wrapper called matches the loader
            ' that built the list. Each deeper level passes one more problem-type identifier
            ' before the group's three identifiers.
            If SIDTipoProblema2_internal = GUID_NULLO Then
                SP.SPTipoProblema1AggiungiGruppoSupportoAutorizzatoAssegnazione(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, OggettoGruppoSupporto.SIDTipoGruppoSupporto1, OggettoGruppoSupporto.SIDTipoGruppoSupporto2, OggettoGruppoSupporto.SIDGruppoSupporto)
            Else
                If SIDTipoProblema3_internal = GUID_NULLO Then
                    SP.SPTipoProblema2AggiungiGruppoSupportoAutorizzatoAssegnazione(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, OggettoGruppoSupporto.SIDTipoGruppoSupporto1, OggettoGruppoSupporto.SIDTipoGruppoSupporto2, OggettoGruppoSupporto.SIDGruppoSupporto)
                Else
                    SP.SPTipoProblema3AggiungiGruppoSupportoAutorizzatoAssegnazione(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal, OggettoGruppoSupporto.SIDTipoGruppoSupporto1, OggettoGruppoSupporto.SIDTipoGruppoSupporto2, OggettoGruppoSupporto.SIDGruppoSupporto)
                End If
            End If

            ' The wrappers report failure through SP.ErroreProcedura and SP.DescrizioneErrore
            ' rather than by throwing. Exit Sub skips Me.Close, so the form stays open.
            If SP.ErroreProcedura Then
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Exit Sub
            Else
                MsgBox(My.Resources.L_oggetto_è_stato_aggiunto_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
            End If

            ' Reached only after a successful add. The dialog then returns control to
            ' ShowDialogConDati.
            Me.Close()
        Else
            ' After a failed cast, the reference may still be Nothing, and the user then also sees
            ' "no value selected".
            If DropDownAutocompleteOggettoLista Is Nothing Then
                MsgBox(My.Resources.Nessun_valore_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

    End Sub

    Private Sub DropDownAutocompleteIfContains1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub DropDownAutocompleteGruppiSupporto_Load(sender As Object, e As EventArgs) Handles DropDownAutocompleteGruppiSupporto.Load

    End Sub
End Class
