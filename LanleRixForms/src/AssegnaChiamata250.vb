''' <summary>
''' Lets the user assign or reassign one support call to an operator of a support group, reading and
''' writing a SQL Server database. The host passes connection settings and the call key through
''' CaricaDati; the Load handler then reads the current assignment, fills the group combo with that
''' group preselected, builds the operator grid columns and fills the grid for the selected group.
''' Changing the group reloads the grid, and double-clicking an operator row runs the assignment
''' stored procedure and raises AssegnazioneAvvenuta if it succeeds. The assigned group and operator
''' SIDs are shared state: loading sets them, the combo and grid read them to preselect and shade,
''' and a successful assignment overwrites them.
''' </summary>
Public Class AssegnaChiamata250

#Region "Variabili"
    ''' <summary>
    ''' True when CaricaOperatoreAssegnato found an assignment row. It is exposed through
    ''' ChiamataAssegnata and picks between the assigned and reassigned message in
    ''' SPChiamataAssegna.
    ''' </summary>
    Private SwChiamataAssegnata_internal As Boolean = False
    ''' <summary>
    ''' Set True only for the length of the loading sequence in the Load handler.
    ''' </summary>
    Private SwModuloInCaricamento_internal As Boolean = False

    ''' <summary>
    ''' Connection settings stored by CaricaDati. Every database access in this class builds its
    ''' connection string from the server and database names and passes the timeout to the SP
    ''' helper.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private VersioneDataBase_internal As Version

    ''' <summary>
    ''' Key of the call being handled: organization, reference year and call number. Every query on
    ''' the call and the assignment procedure take these as parameters.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    Private AnnoRiferimento_internal As Integer
    Private NumeroChiamata_internal As Long

    Private PremutoAnnulla As Boolean = False

    ''' <summary>
    ''' Group and operator of the current assignment. They stay GUID_NULLO until
    ''' CaricaOperatoreAssegnato finds a row. The operator value is a
    ''' GruppiSupportoOperatori.SIDOperatore, the same key that CaricaTabellaOperatori stores in row
    ''' tags, so the grid can shade the matching row.
    ''' </summary>
    Private SIDGruppoSupportoAssegnato_internal As Guid = GUID_NULLO
    Private SIDOperatoreAssegnato_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' Supplies the icons shown next to each combo entry, including the one for the access-denied
    ''' entry.
    ''' </summary>
    Private Icone_internal As New LanleRix.IconeHardware.Icone

#End Region

#Region "Eventi"

    ''' <summary>
    ''' AssegnazioneAvvenuta is raised only after a double-click assignment succeeds.
    ''' ValoriModificati is raised at load and on every group change.
    ''' </summary>
    Public Event AssegnazioneAvvenuta()
    Public Event ValoriModificati()

#End Region

#Region "Proprietà"

    ''' <summary>
    ''' Grid columns recreated by CaricaTestataTabellaOperatori. They are kept in fields so
    ''' CaricaTabellaOperatori can set their auto-size mode once the rows are filled.
    ''' </summary>
    Private ColonnaLoginOperatore_internal As DataGridViewTextBoxColumn
    Private ColonnaDescrizioneOperatore_internal As DataGridViewTextBoxColumn
    Private ColonnaChiamateAperte_internal As DataGridViewTextBoxColumn
    Private ColonnaChiamateSospese_internal As DataGridViewTextBoxColumn

#End Region

#Region "Inizializzazione"

    ''' <summary>
    ''' Stores the connection settings and the call key and shows the call as number/year; for
    ''' example, call 15 of reference year Y is shown as "15/Y". The Load handler reads these
    ''' fields, so this must be called before Load fires.
    ''' </summary>
    Public Function CaricaDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDatabase As Version, ByVal SIDOrganizzazione As Guid, ByVal AnnoRiferimento As Integer, ByVal NumeroChiamata As Long) As Boolean
        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        VersioneDataBase_internal = VersioneDatabase
        SIDOrganizzazione_internal = SIDOrganizzazione
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata

        LabelNumeroChiamata2.Text = NumeroChiamata_internal & "/" & AnnoRiferimento_internal
    End Function

    ''' <summary>
    ''' Sets the label texts and tab order, then, outside the designer, runs the loading sequence
    ''' that fills the combo and the grid from the database.
    ''' </summary>
    Private Sub AssegnaChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        LabelNumeroChiamata1.BackColor = Color.Transparent
        LabelDescrizioneStatoAssegnazione.BackColor = Color.Transparent
        LabelDescrizioneAzione.BackColor = Color.Transparent


        ' Tab order: the group combo comes first, then the operator grid.
        Dim IndiceTab As Integer = 0

        ImageComboGruppiSupporto.TabIndex = IndiceTab
        IndiceTab += 1
        GridOperatori.TabIndex = IndiceTab


        ' The loading steps touch the database, so they are skipped in the designer. The order
        ' matters. CaricaOperatoreAssegnato sets the assigned SIDs that the combo preselection and
        ' the grid shading read. The columns must exist before CaricaTabellaOperatori runs,
        ' because it loads nothing into a grid without columns.
        If Not DesignMode Then
            SwModuloInCaricamento_internal = True

            CaricaOperatoreAssegnato()
            CaricaComboGruppiSupporto()
            CaricaTestataTabellaOperatori()
            CaricaTabellaOperatori()
            RaiseEvent ValoriModificati()

            SwModuloInCaricamento_internal = False

            ' With no assigned group, index 1 is chosen. Index 0 is the "undefined group"
            ' placeholder, so index 1 is the first real group in description order, when the query
            ' returned any.
            If SIDGruppoSupportoAssegnato_internal = GUID_NULLO Then
                'Il gruppo di supporto non è stabilito
                ImageComboGruppiSupporto.SelectedIndex = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the default label texts from resources. CaricaOperatoreAssegnato later overwrites the
    ''' action and status labels to match the assignment it finds.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        'Globalizzo i control degli oggetti grafici.

        LabelNumeroChiamata1.Text = My.Resources.Numero_ticket
        LabelStatoAssegnazioneChiamata.Text = My.Resources.Stato_assegnazione_chiamata
        LabelDescrizioneAzione.Text = My.Resources.Assegna_chiamata_a
    End Sub

    ''' <summary>
    ''' Reads the call's current group and operator, then sets the status labels, the assigned SIDs
    ''' and SwChiamataAssegnata_internal. If the connection cannot be opened, none of these are
    ''' changed.
    ''' </summary>
    Public Sub CaricaOperatoreAssegnato()
        Dim ErroreAperturaDataBase As Boolean = False
        Dim DescrizioneErrore As String = ""

        ' The SP helper builds the connection string. Each method here opens its own connection
        ' and closes it at its end.
        Dim SPObj As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim DBConn As SqlClient.SqlConnection = New SqlClient.SqlConnection(SPObj.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            DBConn.Open()
        Catch ex As Exception
            ErroreAperturaDataBase = True
            DescrizioneErrore = ex.Message
        End Try

        If Not ErroreAperturaDataBase Then

            '***** Istruzione "Select" sullo storico delle chiamate *****
            Dim StrSQL As String = ""
            ' Reads StoricoChiamate directly. Both joins are inner, so a call with no operator, or
            ' whose operator has no GruppiSupportoOperatori row for that group, returns no rows
            ' and is treated as not assigned.
            StrSQL = "Select StoricoChiamate.SIDGruppoSupporto, suser_sname(StoricoChiamate.SIDOperatoreAssegnato),"
            StrSQL &= "   GruppiSupporto.DescrizioneGruppoSupporto, GruppiSupportoOperatori.DescrizioneOperatore, GruppiSupportoOperatori.SIDOperatore"
            StrSQL &= " from StoricoChiamate"
            StrSQL &= " inner join GruppiSupporto"
            StrSQL &= "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
            StrSQL &= "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"
            StrSQL &= " inner join GruppiSupportoOperatori"
            StrSQL &= "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
            StrSQL &= "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
            StrSQL &= "   and StoricoChiamate.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
            StrSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
            StrSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
            StrSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

            '***** Istruzione "Select" per chiamate non assegnate o assegnate a me *****
            Dim StrSQL2 As String = ""
            ' Returns the same columns through a view. It is run only if the direct query fails.
            StrSQL2 = "Select VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto, suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato),"
            StrSQL2 &= "   GruppiSupporto.DescrizioneGruppoSupporto, GruppiSupportoOperatori.DescrizioneOperatore, GruppiSupportoOperatori.SIDOperatore"
            StrSQL2 &= " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
            StrSQL2 &= " inner join GruppiSupporto"
            StrSQL2 &= "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
            StrSQL2 &= "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"
            StrSQL2 &= " inner join GruppiSupportoOperatori"
            StrSQL2 &= "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
            StrSQL2 &= "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
            StrSQL2 &= "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
            StrSQL2 &= " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = @SIDOrganizzazione"
            StrSQL2 &= "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento = @AnnoRiferimento"
            StrSQL2 &= "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata = @NumeroChiamata"

            '***** Istruzione "Select" per chiamate assegnate a me *****
            Dim StrSQL3 As String = ""
            ' Third choice, through a view of calls assigned to the current user. It is run only
            ' if both earlier queries fail.
            StrSQL3 = "Select VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto, suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato),"
            StrSQL3 &= "   GruppiSupporto.DescrizioneGruppoSupporto, GruppiSupportoOperatori.DescrizioneOperatore, GruppiSupportoOperatori.SIDOperatore"
            StrSQL3 &= " from VWStoricoChiamateAssegnateAMe"
            StrSQL3 &= " inner join GruppiSupporto"
            StrSQL3 &= "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
            StrSQL3 &= "   and VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"
            StrSQL3 &= " inner join GruppiSupportoOperatori"
            StrSQL3 &= "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
            StrSQL3 &= "   and VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
            StrSQL3 &= "   and VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
            StrSQL3 &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = @SIDOrganizzazione"
            StrSQL3 &= "   and VWStoricoChiamateAssegnateAMe.AnnoRiferimento = @AnnoRiferimento"
            StrSQL3 &= "   and VWStoricoChiamateAssegnateAMe.NumeroChiamata = @NumeroChiamata"

            '***** Verifica permesso di lettura dei dati '*****
            Dim ComandoSQL As New SqlClient.SqlCommand(StrSQL, DBConn)
            ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            ComandoSQL.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
            ComandoSQL.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
            Dim DBReader As SqlClient.SqlDataReader = Nothing

            ' The three queries are tried in order until one executes, and each failure message is
            ' appended after " - ". Only the reader from the last query run is used below. If all
            ' three fail, the status label shows ACCESSO_NEGATO.
            Try
                DBReader = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreAperturaDataBase = True
                DescrizioneErrore = ex.Message
            End Try

            If ErroreAperturaDataBase Then
                ' The flag is reset so it reflects only the outcome of the next query.
                ErroreAperturaDataBase = False

                '***** Verifica permesso di lettura dei dati 2 *****
                ComandoSQL = New SqlClient.SqlCommand(StrSQL2, DBConn)
                ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                ComandoSQL.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
                ComandoSQL.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
                Try
                    DBReader = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    ErroreAperturaDataBase = True
                    DescrizioneErrore &= " - " & ex.Message
                End Try

                If ErroreAperturaDataBase Then
                    ErroreAperturaDataBase = False
                    '***** Verifica permesso di lettura dei dati 3 *****
                    ComandoSQL = New SqlClient.SqlCommand(StrSQL3, DBConn)
                    ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                    ComandoSQL.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
                    ComandoSQL.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
                    Try
                        DBReader = ComandoSQL.ExecuteReader()
                    Catch ex As Exception
                        ErroreAperturaDataBase = True
                        DescrizioneErrore &= " - " & ex.Message
                    End Try
                End If
            End If

            If Not ErroreAperturaDataBase Then

                Dim LoginOperatoreAssegnato As String
                Dim DescrizioneOperatoreAssegnato As String

                'Carico i dati nelle tabelle
                With DBReader

                    ' Only the first row returned is used.
                    If .HasRows Then
                        .Read()
                        Dim Field As Integer

                        SwChiamataAssegnata_internal = True

                        ' Columns by position are: 0 group SID, 1 login from suser_sname, 2 group
                        ' description, 3 operator description, 4 operator SID. Column 1 is read
                        ' but its value is not kept. So LoginOperatoreAssegnato receives column 2,
                        ' the group description, and the status text reads "group
                        ' description/operator description".
                        Field = 0
                        SIDGruppoSupportoAssegnato_internal = .GetGuid(Field)
                        Field += 1

                        Try
                            .GetString(Field).Trim()
                        Catch ex As Exception
                        End Try
                        Field += 1

                        LoginOperatoreAssegnato = .GetString(Field).Trim
                        Field += 1

                        DescrizioneOperatoreAssegnato = .GetString(Field).Trim
                        Field += 1

                        ' This is the GruppiSupportoOperatori.SIDOperatore value, which matches
                        ' the row tags set by CaricaTabellaOperatori.
                        SIDOperatoreAssegnato_internal = .GetGuid(Field)

                        ' An existing assignment turns the action label into a reassignment.
                        LabelDescrizioneAzione.Text = My.Resources.Riassegna_chiamata_a
                        LabelStatoAssegnazioneChiamata.Text = My.Resources.Chiamata_assegnata_a & " " & LoginOperatoreAssegnato & "/" & DescrizioneOperatoreAssegnato
                    Else
                        ' No row: the SIDs are reset, so the combo falls back to its default
                        ' choice and no grid row is shaded.
                        SwChiamataAssegnata_internal = False
                        LabelDescrizioneAzione.Text = My.Resources.Assegna_chiamata_a
                        LabelStatoAssegnazioneChiamata.Text = My.Resources.La_chiamata_non_è_assegnata
                        SIDGruppoSupportoAssegnato_internal = GUID_NULLO
                        DescrizioneOperatoreAssegnato = ""
                        SIDOperatoreAssegnato_internal = GUID_NULLO
                    End If

                    .Close()

                End With
            Else
                ' All three queries failed.
                LabelStatoAssegnazioneChiamata.Text = My.Resources.ACCESSO_NEGATO
            End If

            DBConn.Close()

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the group combo. A placeholder tagged GUID_SISTEMA goes at index 0, then the
    ''' organization's groups follow in description order. The entry whose SID matches
    ''' SIDGruppoSupportoAssegnato_internal is selected.
    ''' </summary>
    Public Sub CaricaComboGruppiSupporto()
        Dim SPObj As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        '***** Carica i dati sulla combo box dei gruppi di supporto
        Dim ErroreAperturaDataBase As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim SIDGruppoSupporto As Guid

        ImageComboGruppiSupporto.Items.Clear()

        Dim Contatore As Integer = 0
        Dim ImageControlItem As New LanleRix.ImageControls.ImageControlItem

        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
        ImageControlItem.Text = My.Resources.Gruppo_di_supporto_non_definito
        ImageControlItem.Tag = GUID_SISTEMA
        ImageComboGruppiSupporto.AddItem(ImageControlItem)

        ' The placeholder stands for the system group, which the query below excludes, so an
        ' assignment to that group is shown at index 0.
        If SIDGruppoSupportoAssegnato_internal = GUID_SISTEMA Then
            ImageComboGruppiSupporto.SelectedIndex = 0
        End If

        Dim DBConn As SqlClient.SqlConnection = New SqlClient.SqlConnection(SPObj.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            DBConn.Open()
        Catch ex As Exception
            ErroreAperturaDataBase = True
            DescrizioneErrore = ex.Message
        End Try

        If Not ErroreAperturaDataBase Then

            '***** Carica i dati sulla combo box dei gruppi di supporto *****
            Dim StrSQL As String

            StrSQL = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
            StrSQL &= " from GruppiSupporto"
            StrSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StrSQL &= "   and SIDGruppoSupporto <> @SIDGruppoSistema"
            StrSQL &= " order by DescrizioneGruppoSupporto"

            ' The system group is passed as a parameter so it is not listed twice.
            Dim ComandoSQL As New SqlClient.SqlCommand(StrSQL, DBConn)
            ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            ComandoSQL.Parameters.AddWithValue("@SIDGruppoSistema", GUID_SISTEMA)

            Dim DBReader As SqlClient.SqlDataReader = Nothing

            Try
                DBReader = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreAperturaDataBase = True
                DescrizioneErrore = ex.Message
            End Try

            If Not ErroreAperturaDataBase Then

                'Carico i dati nel combo box "ImageComboGruppiSupporto"
                With DBReader

                    If .HasRows Then
                        Dim DescrizioneGruppoSupporto As String

                        While .Read
                            ' Contatore counts rows from 1 because index 0 holds the placeholder.
                            ' For example, the third group by description sits at index 3, and
                            ' that is the index selected when it matches the assigned group.
                            Contatore += 1
                            SIDGruppoSupporto = .GetGuid(0)
                            DescrizioneGruppoSupporto = Trim(.GetString(1))

                            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                            ImageControlItem.Text = DescrizioneGruppoSupporto
                            ImageControlItem.Tag = SIDGruppoSupporto
                            ImageComboGruppiSupporto.AddItem(ImageControlItem)

                            If SIDGruppoSupporto = SIDGruppoSupportoAssegnato_internal Then
                                ImageComboGruppiSupporto.SelectedIndex = Contatore
                            End If
                        End While

                    End If

                    .Close()

                End With
            Else
                ' If the query fails, the list is replaced by a single access-denied entry with
                ' the forbidden icon, and that entry is selected.
                ImageComboGruppiSupporto.Clear()

                ImageControlItem = New LanleRix.ImageControls.ImageControlItem

                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageControlItem.Tag = SIDGruppoSupporto
                ImageComboGruppiSupporto.AddItem(ImageControlItem)

                ImageComboGruppiSupporto.SelectedIndex = 0
            End If

            DBConn.Close()

        End If


        ' If nothing is selected, for example because the connection failed or the assigned group
        ' is not listed, the placeholder is selected.
        If ImageComboGruppiSupporto.SelectedIndex = -1 Then
            ImageComboGruppiSupporto.SelectedIndex = 0
        End If

    End Sub

#End Region

#Region "Creazione e aggiornamento dei dati delle tabelle"

    ''' <summary>
    ''' Recreates the four grid columns. CaricaTabellaOperatori places values by column name, so the
    ''' names set here must stay in step with that method.
    ''' </summary>
    Public Sub CaricaTestataTabellaOperatori()
        'Descrizione: Carica la testata delle colonne della tabella operatori.

        GridOperatori.Columns.Clear()

        ColonnaLoginOperatore_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
        ColonnaDescrizioneOperatore_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
        ColonnaChiamateAperte_internal = New System.Windows.Forms.DataGridViewTextBoxColumn
        ColonnaChiamateSospese_internal = New System.Windows.Forms.DataGridViewTextBoxColumn

        '***** Creazione delle colonne *****
        ColonnaLoginOperatore_internal.ValueType = "".GetType
        ' The column named Operatore is bold and receives the operator description. The column
        ' named Login, held in ColonnaDescrizioneOperatore_internal, receives the login.
        ColonnaLoginOperatore_internal.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
        ColonnaLoginOperatore_internal.HeaderText = My.Resources.Operatore
        ColonnaLoginOperatore_internal.Name = "Operatore"
        ColonnaLoginOperatore_internal.Visible = True
        ' If an Add fails, the error is shown to the user and header creation goes on with the
        ' next column.
        Try
            GridOperatori.Columns.Add(ColonnaLoginOperatore_internal)
        Catch ex As Exception
            MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        ColonnaDescrizioneOperatore_internal.ValueType = "".GetType
        ColonnaDescrizioneOperatore_internal.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneOperatore_internal.HeaderText = My.Resources.Login
        ColonnaDescrizioneOperatore_internal.Name = "Login"
        ColonnaDescrizioneOperatore_internal.Visible = True
        Try
            GridOperatori.Columns.Add(ColonnaDescrizioneOperatore_internal)
        Catch ex As Exception
            MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try


        ColonnaChiamateAperte_internal.ValueType = "".GetType
        ColonnaChiamateAperte_internal.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
        ' Open counts are shown in red and suspended counts in blue, both right-aligned.
        ColonnaChiamateAperte_internal.DefaultCellStyle.ForeColor = Color.Red
        ColonnaChiamateAperte_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaChiamateAperte_internal.HeaderText = My.Resources.Aperte
        ColonnaChiamateAperte_internal.Name = "ChiamateAperte"
        ColonnaChiamateAperte_internal.Visible = True
        Try
            GridOperatori.Columns.Add(ColonnaChiamateAperte_internal)
        Catch ex As Exception
            MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        ColonnaChiamateSospese_internal.ValueType = "".GetType
        ColonnaChiamateSospese_internal.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
        ColonnaChiamateSospese_internal.DefaultCellStyle.ForeColor = Color.Blue
        ColonnaChiamateSospese_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaChiamateSospese_internal.HeaderText = My.Resources.Sospese
        ColonnaChiamateSospese_internal.Name = "ChiamateSospese"
        ColonnaChiamateSospese_internal.Visible = True
        Try
            GridOperatori.Columns.Add(ColonnaChiamateSospese_internal)
        Catch ex As Exception
            MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the grid with the operators of the group selected in the combo. For each operator it
    ''' also shows the number of open and suspended calls assigned to that login.
    ''' </summary>
    Public Sub CaricaTabellaOperatori()
        'Descrizione: Carica i dati degli operatori sulla tabella.
        Dim SPObj As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' If the grid has no columns yet, nothing is loaded and the grid is left as it is.
        If GridOperatori.Columns.Count > 0 Then

            '***** Legge il gruppo di supporto selezionato
            Dim SIDGruppoSupporto As Guid

            ' SelectedItem can be Nothing, which makes the Tag access throw. That case is treated
            ' as GUID_NULLO and leaves the grid untouched. The placeholder's GUID_SISTEMA tag does
            ' go on to a query.
            Try
                SIDGruppoSupporto = ImageComboGruppiSupporto.SelectedItem.Tag
            Catch ex As Exception
                SIDGruppoSupporto = GUID_NULLO
            End Try

            If SIDGruppoSupporto <> GUID_NULLO Then
                'Ho selezionato un gruppo di supporto

                '***** Carica la tabella degli operatori *****
                GridOperatori.Rows.Clear()

                Dim ErroreAperturaDataBase As Boolean = False
                Dim DescrizioneErrore As String = ""

                Dim DBConn As SqlClient.SqlConnection = New SqlClient.SqlConnection(SPObj.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

                Try
                    DBConn.Open()
                Catch ex As Exception
                    ErroreAperturaDataBase = True
                    DescrizioneErrore = ex.Message
                End Try

                ' A second connection runs the count queries while the operator reader holds the
                ' first. An open SqlDataReader occupies its connection, so the counts cannot share
                ' it.
                Dim DBConn2 As SqlClient.SqlConnection = New SqlClient.SqlConnection(SPObj.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

                Dim ErroreAperturaDataBase2 As Boolean = False
                Dim DescrizioneErrore2 As String = ""

                Try
                    DBConn2.Open()
                Catch ex As Exception
                    ErroreAperturaDataBase2 = True
                    DescrizioneErrore2 = ex.Message
                End Try

                If Not ErroreAperturaDataBase Then

                    Dim StrSQL As String

                    StrSQL = "Select SIDOperatore, suser_sname(SIDOperatoreNT) as LoginOperatore, DescrizioneOperatore"
                    StrSQL &= " from GruppiSupportoOperatori"
                    StrSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    StrSQL &= "   and SIDGruppoSupporto = @SIDGruppoSupporto"
                    StrSQL &= " order by DescrizioneOperatore"

                    Dim ComandoSQL As New SqlClient.SqlCommand(StrSQL, DBConn)
                    ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                    ComandoSQL.Parameters.AddWithValue("@SIDGruppoSupporto", SIDGruppoSupporto)
                    Dim DBReader As SqlClient.SqlDataReader = Nothing

                    Try
                        DBReader = ComandoSQL.ExecuteReader()
                    Catch ex As Exception
                        ErroreAperturaDataBase = True
                        DescrizioneErrore = ex.Message
                    End Try

                    If Not ErroreAperturaDataBase Then

                        'Carico i dati nella tabella
                        With DBReader

                            If .HasRows Then
                                Dim SIDOperatore As Guid
                                Dim DescrizioneOperatore As String
                                Dim LoginOperatore As String

                                While .Read
                                    SIDOperatore = .GetGuid(0)
                                    Try
                                        ' suser_sname returns NULL when the SID maps to no login,
                                        ' and GetString throws on NULL, so "---\---" is shown
                                        ' instead.
                                        LoginOperatore = Trim(.GetString(1))
                                    Catch ex As Exception
                                        LoginOperatore = "---\---"
                                    End Try
                                    DescrizioneOperatore = Trim(.GetString(2))

                                    'Verifico se l'operatore ha delle chiamate in carico
                                    ErroreAperturaDataBase2 = False
                                    ' Open calls are those not closed and with an assignment date.
                                    ' Calls are matched by login name through suser_sname, not by
                                    ' SID.
                                    StrSQL = "Select count(*) as ChiamateAssegnateAperte"
                                    StrSQL &= " from StoricoChiamate"
                                    StrSQL &= " where suser_sname(SIDOperatoreAssegnato) = @LoginOperatore"
                                    StrSQL &= " and DataChiusura is null"
                                    StrSQL &= " and DataAssegnazione is not null"

                                    Dim ComandoSQL2 As New SqlClient.SqlCommand(StrSQL, DBConn2)
                                    ComandoSQL2.Parameters.AddWithValue("@LoginOperatore", LoginOperatore)
                                    Dim DBReader2 As SqlClient.SqlDataReader = Nothing

                                    Try
                                        DBReader2 = ComandoSQL2.ExecuteReader()
                                    Catch ex As Exception
                                        ErroreAperturaDataBase2 = True
                                        DescrizioneErrore2 = ex.Message
                                    End Try

                                    Dim CountChiamateAperte As Long = 0
                                    If Not ErroreAperturaDataBase2 Then
                                        'Carico i dati nella tabella

                                        With DBReader2
                                            If .HasRows Then
                                                .Read()
                                                ' count(*) returns an int, hence GetInt32.
                                                CountChiamateAperte = .GetInt32(0)
                                            End If
                                            .Close()
                                        End With
                                    End If

                                    'Ricerco le chiamate sospese
                                    StrSQL = "Select count(*) as ChiamateAssegnateSospese"
                                    ' Suspended calls are those not closed and with a suspension
                                    ' date. A call that has both an assignment date and a
                                    ' suspension date passes both filters, so it is counted in
                                    ' both columns.
                                    StrSQL &= " from StoricoChiamate"
                                    StrSQL &= " where suser_sname(SIDOperatoreAssegnato) = @LoginOperatore"
                                    StrSQL &= " and DataChiusura is null"
                                    StrSQL &= " and DataSospensione is not null"

                                    ErroreAperturaDataBase2 = False
                                    ComandoSQL2 = New SqlClient.SqlCommand(StrSQL, DBConn2)
                                    ComandoSQL2.Parameters.AddWithValue("@LoginOperatore", LoginOperatore)
                                    Try
                                        DBReader2 = ComandoSQL2.ExecuteReader()
                                    Catch ex As Exception
                                        ErroreAperturaDataBase2 = True
                                        DescrizioneErrore2 = ex.Message
                                    End Try

                                    Dim CountChiamateSospese As Long = 0
                                    If Not ErroreAperturaDataBase2 Then
                                        'Carico i dati nella tabella

                                        With DBReader2
                                            If .HasRows Then
                                                .Read()
                                                CountChiamateSospese = .GetInt32(0)
                                            End If
                                            .Close()
                                        End With
                                    End If

                                    'Carico i dati sulla tabella
                                    Dim RigaSelezionata As DataGridViewRow
                                    Dim NumeroRiga As Integer

                                    GridOperatori.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Regular)


                                    Try
                                        NumeroRiga = GridOperatori.Rows.Add
                                    Catch ex As Exception
                                        MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_riga_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Try
                                    ' The new row is fetched by its index so its tag and back
                                    ' colour can be set.
                                    RigaSelezionata = GridOperatori.Rows(NumeroRiga)

                                    GridOperatori.Item(GridOperatori.Columns("Operatore").Index, NumeroRiga).Value = DescrizioneOperatore
                                    GridOperatori.Item(GridOperatori.Columns("Login").Index, NumeroRiga).Value = LoginOperatore
                                    GridOperatori.Item(GridOperatori.Columns("ChiamateAperte").Index, NumeroRiga).Value = CountChiamateAperte
                                    GridOperatori.Item(GridOperatori.Columns("ChiamateSospese").Index, NumeroRiga).Value = CountChiamateSospese
                                    ' The row tag carries SIDOperatore. SPChiamataAssegna reads it
                                    ' from the current row as the operator to assign.
                                    RigaSelezionata.Tag = SIDOperatore

                                    ' The operator currently assigned is shaded light gray.
                                    If SIDOperatore = SIDOperatoreAssegnato_internal Then
                                        RigaSelezionata.DefaultCellStyle.BackColor = Color.LightGray
                                    End If

                                End While

                            End If

                            .Close()

                        End With
                    Else
                        ' Access was denied on the operator list. The grid is disabled and shows
                        ' one bold ACCESSO_NEGATO row, and the group combo is disabled too, so no
                        ' other group can be chosen.
                        GridOperatori.Rows.Clear()
                        GridOperatori.Enabled = False

                        Dim RigaSelezionata As DataGridViewRow
                        Dim NumeroRiga As Integer
                        NumeroRiga = GridOperatori.Rows.Add

                        RigaSelezionata = GridOperatori.Rows(NumeroRiga)
                        RigaSelezionata.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)

                        GridOperatori.Item(GridOperatori.Columns("Operatore").Index, NumeroRiga).Value = My.Resources.ACCESSO_NEGATO

                        ImageComboGruppiSupporto.Enabled = False

                    End If

                End If

                ' Auto-sizing to all cells is set after the rows are added, so column widths
                ' follow the filled content.
                ColonnaLoginOperatore_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                ColonnaDescrizioneOperatore_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                ColonnaChiamateAperte_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                ColonnaChiamateSospese_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

                ' Both connections are closed here, after all readers on them have been closed.
                DBConn.Close()
                DBConn2.Close()

            End If
        End If
    End Sub

#End Region

#Region "Esecuzione delle operazioni"

    ''' <summary>
    ''' Assigns the call to the group selected in the combo and to the operator of the grid's
    ''' current row, through the stored procedure. It returns True only when the procedure reports
    ''' no error. On a procedure error, the error text is shown and False is returned.
    ''' </summary>
    Public Function SPChiamataAssegna() As Boolean
        Dim SPObj As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        Dim ErroreChiamata As Boolean = False
        Dim SIDOperatoreSelezionato As Guid = GUID_NULLO

        ' The stored group SID is overwritten before the operator is checked. It therefore holds
        ' the combo's choice even when the assignment does not go through.
        SIDGruppoSupportoAssegnato_internal = ImageComboGruppiSupporto.SelectedItem.Tag

        ' With no current row, the Tag access throws. The user is warned, the procedure is not
        ' called, and the function ends without setting a result, which returns False.
        Try
            SIDOperatoreSelezionato = GridOperatori.CurrentRow.Tag
        Catch ex As Exception
            MsgBox(My.Resources.Operatore_non_selezionato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

            ErroreChiamata = True
        End Try

        If Not ErroreChiamata Then
            SPObj.SPChiamataAssegna(NomeServer_internal, NomeDataBase_internal, _
                                    False, SIDOrganizzazione_internal, _
                                    GUID_NULLO, CShort(AnnoRiferimento_internal), CInt(NumeroChiamata_internal), _
                                    GUID_NULLO, GUID_NULLO, _
                                    SIDGruppoSupportoAssegnato_internal, SIDOperatoreSelezionato, Nothing, "", False)

            ' On success the operator SID is updated, so a later grid reload after a group change
            ' shades the new operator.
            If Not SPObj.ErroreProcedura Then
                'Non c'è stato errore nella procedura Store
                SIDOperatoreAssegnato_internal = SIDOperatoreSelezionato
                ' The message depends on whether an assignment was found at load.
                ' SwChiamataAssegnata_internal is not changed here.
                If Not SwChiamataAssegnata_internal Then
                    MsgBox(My.Resources.La_chiamata_è_stata_assegnata_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                Else
                    MsgBox(My.Resources.La_chiamata_è_stata_riassegnata_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                End If
                PremutoAnnulla = False
                Return True
            Else
                'C'è stato un errore nella procedure Store
                MsgBox(SPObj.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Return False
            End If
        End If
    End Function

#End Region

#Region "Esegue I comandi"

    Private Sub GridOperatori_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridOperatori.CellDoubleClick

        ' RowIndex -1 is the header row, so double-clicking a header does nothing. Otherwise the
        ' assignment uses the grid's current row.
        If e.RowIndex >= 0 Then
            If SPChiamataAssegna() Then
                RaiseEvent AssegnazioneAvvenuta()
            End If
        End If
    End Sub

#End Region

#Region "Proprietà di sola lettura"

    ''' <summary>
    ''' True when the call had an assignment when CaricaOperatoreAssegnato last ran.
    ''' </summary>
    Public ReadOnly Property ChiamataAssegnata() As Boolean
        Get
            Return SwChiamataAssegnata_internal
        End Get
    End Property

#End Region

#Region "Gestione del cambio di gruppo di supporto"
    Private Sub ImageComboGruppiSupporto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboGruppiSupporto.Load
    End Sub

    ''' <summary>
    ''' Tells the host the selection changed, then reloads the operators for the new group. A
    ''' missing selection or a GUID_NULLO tag leaves the grid unchanged.
    ''' </summary>
    Private Sub ImageComboGruppiSupporto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboGruppiSupporto.SelectedIndexChanged
        RaiseEvent ValoriModificati()

        CaricaTabellaOperatori()
    End Sub

#End Region

End Class
