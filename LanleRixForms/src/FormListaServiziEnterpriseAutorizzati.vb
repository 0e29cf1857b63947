' Shows, in a modal grid, which enterprise services an organization has authorized for a problem
' type at one of three levels, and lets the user add the catch-all entry, add a specific service
' or remove one. The level is chosen by which problem-type SIDs are GUID_NULLO: SIDTipoProblema2
' empty means level 1, otherwise SIDTipoProblema3 empty means level 2, otherwise level 3. A caller
' must go through ShowDialogConDati, which sets up connection settings and helper objects once,
' stores the SIDs and then shows the form. The Load event sets the captions and runs the matching
' loader. Each loader rebuilds the single column and fills one row per record, storing a
' PuntatoreOggettoServizioEnterprise in each row's Tag, which the remove command later reads back.
Imports System.Data.SqlClient

Public Class FormListaServiziEnterpriseAutorizzati
    ''' <summary>
    ''' Column name used both when the column is created and when cells are looked up by name in the
    ''' row builders; the two must stay identical or the cell lookup fails.
    ''' </summary>
    Private Const COLONNA_DESCRIZIONE_ELEMENTO As String = "DescrizioneElemento"

#Region "*******************************  ATTRIBUTI  *******************************"
    ''' <summary>
    ''' Set on the first InizializzaFinestra call and never reset, so a later ShowDialogConDati on
    ''' the same instance keeps the first server, database, timeout and helper objects even if it
    ''' passes different values.
    ''' </summary>
    Private SwFinestraInizializzata_internal As Boolean = False
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    ''' <summary>
    ''' Stays 30 until InizializzaFinestra copies the caller's value; the level 1 loader and the
    ''' add-element dialogs read it.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short = 30

    ''' <summary>
    ''' These three helpers are created only in InizializzaFinestra; the level 2 and 3 loaders, the
    ''' group lookup, the row builders and the menu commands all use them, so the form must be
    ''' opened through ShowDialogConDati.
    ''' </summary>
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    Private Icone_internal As LanleRix.IconeHardware.Icone
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni

    ''' <summary>
    ''' GUID_NULLO in SIDTipoProblema2 or SIDTipoProblema3 is the marker that selects the level; for
    ''' example SIDTipoProblema2 = GUID_NULLO gives level 1 whatever SIDTipoProblema3 holds.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO
    Private SIDTipoProblema1_internal As Guid = GUID_NULLO
    Private SIDTipoProblema2_internal As Guid = GUID_NULLO
    Private SIDTipoProblema3_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' A single column instance, created once with the form, that
    ''' AggiungiTestataTabellaElementiAutorizzati removes and re-adds on every reload, so its style
    ''' settings carry over between reloads.
    ''' </summary>
    Private ColonnaDescrizioneOggetto As New LanleRix.ImageControls.DataGridViewImageAndTextColumn

#End Region

#Region "*******************************  FINESTRA  *******************************"
    ''' <summary>
    ''' One-time setup: only the first call stores the connection settings and builds the
    ''' stored-procedure, icon and common-module helpers with the given timeout; later calls do
    ''' nothing.
    ''' </summary>
    Private Sub InizializzaFinestra(ByVal NomeServer As String, _
                                    ByVal NomeDatabase As String, _
                                    ByVal ConnectionTimeOut As Short)
        If SwFinestraInizializzata_internal = False Then
            SwFinestraInizializzata_internal = True

            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            Icone_internal = New LanleRix.IconeHardware.Icone
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If
    End Sub

    ''' <summary>
    ''' Entry point for callers. Connection setup must come first, then the SIDs, because ShowDialog
    ''' raises Load, which reads them to pick the level. Unlike the connection settings, the SIDs
    ''' are overwritten on every call.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal NomeServer As String, _
                                 ByVal NomeDatabase As String, _
                                 ByVal ConnectionTimeOut As Short, _
                                 ByVal SIDOrganizzazione As Guid, _
                                 ByVal SIDTipoProblema1 As Guid, _
                                 ByVal SIDTipoProblema2 As Guid, _
                                 ByVal SIDTipoProblema3 As Guid)

        InizializzaFinestra(NomeServer, NomeDatabase, ConnectionTimeOut)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3

        ' Blocks until the user closes the form; Load and every menu action run inside this call.
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Sets the captions before loading, then picks the loader by the same GUID_NULLO tests used
    ''' everywhere else in the form, so captions, grid contents and menu actions always refer to the
    ''' same level.
    ''' </summary>
    Private Sub FormListaOggettiHardwareAutorizzati_Load(sender As Object, e As EventArgs) Handles Me.Load
        GlobalizzaControlli()

        If SIDTipoProblema2_internal = GUID_NULLO Then
            'Primo livello di servizi enterprise autorizzati
            CaricaTipiProblema1ServiziEnterpriseAutorizzati()
        Else
            If SIDTipoProblema3_internal = GUID_NULLO Then
                'Secondo livello di servizi enterprise autorizzati
                CaricaTipiProblema2ServiziEnterpriseAutorizzati()
            Else
                'Terzo livello di servizi enterprise autorizzati
                CaricaTipiProblema3ServiziEnterpriseAutorizzati()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills window and menu captions from resources. Only the add-all caption depends on the
    ''' level, and levels 2 and 3 get the same text.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Lista_dei_servizi_enterprise_autorizzati

        MenuItemAggiungi.Text = My.Resources.Aggiungi

        ' Same level test as Load: SIDTipoProblema2 empty means level 1.
        If SIDTipoProblema2_internal = GUID_NULLO Then
            MenuItemAggiungiTuttiGliElementi.Text = My.Resources.Aggiungi_tutti_gli_elementi
        Else
            If SIDTipoProblema3_internal = GUID_NULLO Then
                MenuItemAggiungiTuttiGliElementi.Text = My.Resources.Aggiungi_tutti_gli_elementi_autorizzati_per_l_oggetto_genitore
            Else
                MenuItemAggiungiTuttiGliElementi.Text = My.Resources.Aggiungi_tutti_gli_elementi_autorizzati_per_l_oggetto_genitore
            End If
        End If
        MenuItemAggiungiElemento.Text = My.Resources.Aggiungi_un_elemento_specifico
        MenuItemRimuoviElemento.Text = My.Resources.Rimuovi
        MenuItemAggiornaTabella.Text = My.Resources.Aggiorna
    End Sub
#End Region

#Region "*******************************  VISUALIZZAZIONE  *******************************"

#Region "*******************************  VISUALIZZAZIONE ELEMENTI DI I LIVELLO  *******************************"

    'Carica tutti i tipi problema enterprise autorizzate 
    'a livello di organizzazione [NomeOrganizzazione] 
    Public Sub CaricaTipiProblema1ServiziEnterpriseAutorizzati()
        ' Level 1 loader: opens its own connection, rebuilds the column, then runs two queries in
        ' order, first the catch-all records, then the specific services, so the catch-all row is
        ' always at the top. It creates a local SP only to build the connection string from the
        ' stored timeout.
        Dim RC As Integer = 0
        Dim Connessione As SqlConnection
        Dim Cmd As SqlCommand
        Dim Msg As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim Query As String = ""
        Dim LogiXSP As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim SIDServizioEnterprise As Guid = GUID_NULLO

        ' Builds the connection string from the server and database stored by InizializzaFinestra.
        Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            ' If the connection cannot open, the error is shown and the whole load is skipped, so
            ' the grid keeps whatever it showed before.
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore = False Then
            ' Rebuilding the column clears the grid's columns, and a DataGridView drops its rows
            ' together with its last column, so each reload starts from an empty grid.
            AggiungiTestataTabellaElementiAutorizzati()

            'Add nella list view tutti i gruppi di servizi enterprise autorizzati a qualsiasi servizio enterprise
            Query = "select SIDServizioEnterprise"
            ' First query: a record whose SIDServizioEnterprise equals GUID_NULLO stands for "all
            ' services"; each such record adds one catch-all row. The SIDs are sent as their
            ' string forms.
            Query += " from TipiProblema1ServiziEnterpriseAutorizzati"
            Query += " where SIDOrganizzazione = @SIDOrganizzazione"
            Query += "   and SIDTipoProblema1 = @SIDTipoProblema1"
            Query += "   and SIDServizioEnterprise = @GuidNullo"
            Cmd = New SqlCommand(Query, Connessione)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal.ToString)
            Cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_internal.ToString)
            Cmd.Parameters.AddWithValue("@GuidNullo", GUID_NULLO.ToString)
            Try
                Msg = Cmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Errore = False Then
                With Msg
                    If .HasRows Then
                        ' The GUID read here is not passed on; the catch-all row always points at
                        ' GUID_NULLO. Two matching records would give two catch-all rows.
                        While .Read
                            RC = 0

                            SIDServizioEnterprise = .GetGuid(RC)

                            AggiungiRigaTabellaElementiAutorizzatiTuttiGliElementiEreditati()
                        End While
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection, since a connection normally allows only one open reader.
                    .Close()
                End With

                'Add nella list view tutti i gruppi di servizi enterprise autorizzati nello specifico (tutti i TipiProblema1)
                Query = "select TipiProblema1ServiziEnterpriseAutorizzati.SIDServizioEnterprise"
                ' Second query: the specific services, excluding the catch-all record. The inner
                ' join keeps only services that have a row in SEGruppiDiServiziServiziEnterprise
                ' for the same organization, and sorts them by that table's description. A service
                ' with several rows there would be listed once per row.
                Query += " from TipiProblema1ServiziEnterpriseAutorizzati"
                Query += " inner join SEGruppiDiServiziServiziEnterprise"
                Query += "   on TipiProblema1ServiziEnterpriseAutorizzati.SIDOrganizzazione = SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione"
                Query += "   and TipiProblema1ServiziEnterpriseAutorizzati.SIDServizioEnterprise = SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise"
                Query += " where TipiProblema1ServiziEnterpriseAutorizzati.SIDOrganizzazione = @SIDOrganizzazione"
                Query += "   and TipiProblema1ServiziEnterpriseAutorizzati.SIDTipoProblema1 = @SIDTipoProblema1"
                Query += "   and TipiProblema1ServiziEnterpriseAutorizzati.SIDServizioEnterprise <> @GuidNullo"
                Query += " order by SEGruppiDiServiziServiziEnterprise.DescrizioneServizioEnterprise"
                Cmd = New SqlCommand(Query, Connessione)
                Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal.ToString)
                Cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_internal.ToString)
                Cmd.Parameters.AddWithValue("@GuidNullo", GUID_NULLO.ToString)
                Try
                    ' If this command fails, Errore is set but the connection is still closed
                    ' below, because the enclosing If was already entered when Errore was False.
                    Msg = Cmd.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If Errore = False Then
                    With Msg
                        If .HasRows Then
                            While .Read
                                RC = 0

                                SIDServizioEnterprise = .GetGuid(RC)

                                ' Level 1 always passes True, so its rows never show the forbidden
                                ' style. TrovaSIDGruppoDiServizi opens a second connection for
                                ' each row while this reader stays open on the first one.
                                AggiungiRigaTabellaElementiAutorizzati(True, _
                                                                       TrovaSIDGruppoDiServizi(SIDServizioEnterprise), _
                                                                       SIDServizioEnterprise)
                            End While
                        End If
                        .Close()
                    End With
                End If
            End If

            'Aggiusta la grandezza delle colonne/righe
            GrigliaDati.AutoResizeColumns()
            ' Sizing runs once, after both queries, so it fits every row just added.
            GrigliaDati.AutoResizeRows()

            Connessione.Close()
        End If
    End Sub
#End Region

#Region "*******************************  VISUALIZZAZIONE ELEMENTI DI II LIVELLO  *******************************"

    'Carica tutti i tipi problema di secondo livello autorizzati 
    'in [NomeOrganizzazione]
    'riferiti al tipo problema di primo livello [NomeTipoProblema1]
    Public Sub CaricaTipiProblema2ServiziEnterpriseAutorizzati()
        ' Level 2 loader: same two-query sequence as level 1, but on
        ' TipiProblema2ServiziEnterpriseAutorizzati filtered by both level 1 and level 2 SIDs.
        ' Each row also carries a flag from dbo.FNTipoProblemaServizioEnterpriseAutorizzato, which
        ' decides whether a service is drawn as permitted or forbidden.
        Dim RC As Integer = 0
        Dim Connessione As SqlConnection
        Dim Cmd As SqlCommand
        Dim Msg As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim Query As String = ""
        Dim SIDServizioEnterprise As Guid = GUID_NULLO
        Dim SwEnterprise As Boolean = False

        ' Uses the form's shared SP, so InizializzaFinestra must already have run.
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore = False Then
            AggiungiTestataTabellaElementiAutorizzati()

            'Add nella list view tutti i gruppi di servizi enterprise autorizzati a qualsiasi servizio enterprise
            Query = "select SIDServizioEnterprise,"
            ' The function gets the level 1 SID and GUID_NULLO for levels 2 and 3, so the flag is
            ' computed against the parent level 1 problem type, not against this level 2 record.
            Query += "   dbo.FNTipoProblemaServizioEnterpriseAutorizzato(@SIDOrganizzazione,"
            Query += "         @SIDTipoProblema1,"
            Query += "         @GuidNullo,"
            Query += "         @GuidNullo,"
            Query += "         SIDServizioEnterprise)"
            Query += " from TipiProblema2ServiziEnterpriseAutorizzati"
            Query += " where SIDOrganizzazione = @SIDOrganizzazione"
            Query += "   and SIDTipoProblema1 = @SIDTipoProblema1"
            Query += "   and SIDTipoProblema2 = @SIDTipoProblema2"
            Query += "   and SIDServizioEnterprise = @GuidNullo"
            Cmd = New SqlCommand(Query, Connessione)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal.ToString)
            Cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_internal.ToString)
            Cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_internal.ToString)
            Cmd.Parameters.AddWithValue("@GuidNullo", GUID_NULLO.ToString)
            Try
                Msg = Cmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Errore = False Then
                With Msg
                    If .HasRows Then
                        While .Read
                            RC = 0

                            SIDServizioEnterprise = .GetGuid(RC)
                            RC += 1
                            ' Column 1 is read with GetBoolean, so the function must return a
                            ' non-NULL bit. In this catch-all loop the flag is read but the
                            ' catch-all row does not take it.
                            SwEnterprise = .GetBoolean(RC)

                            AggiungiRigaTabellaElementiAutorizzatiTuttiGliElementiEreditati()
                        End While
                    End If
                    .Close()
                End With

                'Add nella list view tutti i gruppi di servizi enterprise autorizzati nello specifico (tutti i TipiProblema2)
                Query = "select TipiProblema2ServiziEnterpriseAutorizzati.SIDServizioEnterprise,"
                Query += "   dbo.FNTipoProblemaServizioEnterpriseAutorizzato(@SIDOrganizzazione,"
                Query += "         @SIDTipoProblema1,"
                Query += "         @GuidNullo,"
                Query += "         @GuidNullo,"
                Query += "         TipiProblema2ServiziEnterpriseAutorizzati.SIDServizioEnterprise)"
                Query += " from TipiProblema2ServiziEnterpriseAutorizzati"
                Query += " inner join SEGruppiDiServiziServiziEnterprise"
                Query += "   on TipiProblema2ServiziEnterpriseAutorizzati.SIDOrganizzazione = SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione"
                Query += "   and TipiProblema2ServiziEnterpriseAutorizzati.SIDServizioEnterprise = SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise"
                Query += " where TipiProblema2ServiziEnterpriseAutorizzati.SIDOrganizzazione = @SIDOrganizzazione"
                Query += "   and TipiProblema2ServiziEnterpriseAutorizzati.SIDTipoProblema1 = @SIDTipoProblema1"
                Query += "   and TipiProblema2ServiziEnterpriseAutorizzati.SIDTipoProblema2 = @SIDTipoProblema2"
                Query += "   and TipiProblema2ServiziEnterpriseAutorizzati.SIDServizioEnterprise <> @GuidNullo"
                Query += " order by SEGruppiDiServiziServiziEnterprise.DescrizioneServizioEnterprise"
                Cmd = New SqlCommand(Query, Connessione)
                Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal.ToString)
                Cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_internal.ToString)
                Cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_internal.ToString)
                Cmd.Parameters.AddWithValue("@GuidNullo", GUID_NULLO.ToString)
                Try
                    Msg = Cmd.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If Errore = False Then
                    With Msg
                        If .HasRows Then
                            While .Read
                                RC = 0

                                SIDServizioEnterprise = .GetGuid(RC)
                                RC += 1
                                SwEnterprise = .GetBoolean(RC)

                                ' The flag becomes SwOggettoPermesso. For example, a service
                                ' present in the level 2 table but given 0 by the function is
                                ' shown struck through in grey with the forbidden icon.
                                AggiungiRigaTabellaElementiAutorizzati(SwEnterprise, _
                                                                       TrovaSIDGruppoDiServizi(SIDServizioEnterprise), _
                                                                       SIDServizioEnterprise)
                            End While
                        End If
                        .Close()
                    End With
                End If
            End If

            'Aggiusta la grandezza delle colonne/righe
            GrigliaDati.AutoResizeColumns()
            ' Sizing after both queries; the connection is then closed even if the second query
            ' failed.
            GrigliaDati.AutoResizeRows()

            Connessione.Close()
        End If
    End Sub
#End Region

#Region "*******************************  VISUALIZZAZIONE ELEMENTI DI III LIVELLO  *******************************"
    ''' <summary>
    ''' Level 3 loader: same two-query sequence on TipiProblema3ServiziEnterpriseAutorizzati,
    ''' filtered by all three problem-type SIDs, with the permitted flag computed for each service.
    ''' </summary>
    Public Sub CaricaTipiProblema3ServiziEnterpriseAutorizzati()
        Dim RC As Integer = 0
        Dim Connessione As SqlConnection
        Dim Cmd As SqlCommand
        Dim Msg As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim Query As String = ""
        Dim SIDServizioEnterprise As Guid = GUID_NULLO
        Dim SwEnterprise As Boolean = False

        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore = False Then
            AggiungiTestataTabellaElementiAutorizzati()

            'Add nella list view tutti i gruppi di servizi enterprise autorizzati a qualsiasi servizio enterprise
            Query = "select SIDServizioEnterprise,"
            ' Here the function gets the level 1 and level 2 SIDs with GUID_NULLO only for level
            ' 3, so the flag is checked against the parent level 2 problem type.
            Query += "   dbo.FNTipoProblemaServizioEnterpriseAutorizzato(@SIDOrganizzazione,"
            Query += "         @SIDTipoProblema1,"
            Query += "         @SIDTipoProblema2,"
            Query += "         @GuidNullo,"
            Query += "         SIDServizioEnterprise)"
            Query += " from TipiProblema3ServiziEnterpriseAutorizzati"
            Query += " where SIDOrganizzazione = @SIDOrganizzazione"
            Query += "   and SIDTipoProblema1 = @SIDTipoProblema1"
            Query += "   and SIDTipoProblema2 = @SIDTipoProblema2"
            Query += "   and SIDTipoProblema3 = @SIDTipoProblema3"
            Query += "   and SIDServizioEnterprise = @GuidNullo"
            Cmd = New SqlCommand(Query, Connessione)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal.ToString)
            Cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_internal.ToString)
            Cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_internal.ToString)
            Cmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3_internal.ToString)
            Cmd.Parameters.AddWithValue("@GuidNullo", GUID_NULLO.ToString)
            Try
                Msg = Cmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Errore = False Then
                With Msg
                    If .HasRows Then
                        While .Read
                            RC = 0

                            SIDServizioEnterprise = .GetGuid(RC)
                            RC += 1
                            ' As at level 2, the flag is read for the catch-all record but not
                            ' used by its row.
                            SwEnterprise = .GetBoolean(RC)

                            AggiungiRigaTabellaElementiAutorizzatiTuttiGliElementiEreditati()
                        End While
                    End If
                    .Close()
                End With

                'Add nella list view tutti i gruppi di servizi enterprise autorizzati nello specifico (tutti i TipiProblema3)
                Query = "select TipiProblema3ServiziEnterpriseAutorizzati.SIDServizioEnterprise,"
                Query += "   dbo.FNTipoProblemaServizioEnterpriseAutorizzato(@SIDOrganizzazione,"
                Query += "         @SIDTipoProblema1,"
                Query += "         @SIDTipoProblema2,"
                Query += "         @GuidNullo,"
                Query += "         TipiProblema3ServiziEnterpriseAutorizzati.SIDServizioEnterprise)"
                Query += " from TipiProblema3ServiziEnterpriseAutorizzati"
                Query += " inner join SEGruppiDiServiziServiziEnterprise"
                Query += "   on TipiProblema3ServiziEnterpriseAutorizzati.SIDOrganizzazione = SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione"
                Query += "   and TipiProblema3ServiziEnterpriseAutorizzati.SIDServizioEnterprise = SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise"
                Query += " where TipiProblema3ServiziEnterpriseAutorizzati.SIDOrganizzazione = @SIDOrganizzazione"
                Query += "   and TipiProblema3ServiziEnterpriseAutorizzati.SIDTipoProblema1 = @SIDTipoProblema1"
                Query += "   and TipiProblema3ServiziEnterpriseAutorizzati.SIDTipoProblema2 = @SIDTipoProblema2"
                Query += "   and TipiProblema3ServiziEnterpriseAutorizzati.SIDTipoProblema3 = @SIDTipoProblema3"
                Query += "   and TipiProblema3ServiziEnterpriseAutorizzati.SIDServizioEnterprise <> @GuidNullo"
                Query += " order by SEGruppiDiServiziServiziEnterprise.DescrizioneServizioEnterprise"
                Cmd = New SqlCommand(Query, Connessione)
                Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal.ToString)
                Cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_internal.ToString)
                Cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_internal.ToString)
                Cmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3_internal.ToString)
                Cmd.Parameters.AddWithValue("@GuidNullo", GUID_NULLO.ToString)
                Try
                    Msg = Cmd.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If Errore = False Then
                    With Msg
                        If .HasRows Then
                            While .Read
                                RC = 0

                                SIDServizioEnterprise = .GetGuid(RC)
                                RC += 1
                                SwEnterprise = .GetBoolean(RC)

                                ' Forbidden services, those with flag 0, get the struck-through
                                ' grey style in AggiungiRigaTabellaElementiAutorizzati.
                                AggiungiRigaTabellaElementiAutorizzati(SwEnterprise, _
                                                                       TrovaSIDGruppoDiServizi(SIDServizioEnterprise), _
                                                                       SIDServizioEnterprise)
                            End While
                        End If
                        .Close()
                    End With
                End If
            End If

            'Aggiusta la grandezza delle colonne/righe
            GrigliaDati.AutoResizeColumns()
            GrigliaDati.AutoResizeRows()

            Connessione.Close()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Looks up the services group of a service in its own connection. It returns the
    ''' SIDGruppoDiServizi of the first row read, or GUID_NULLO when there is no row, when the
    ''' connection fails or when the query fails; errors are also shown in a message box. With no
    ''' ORDER BY, which row comes first is not fixed if several match.
    ''' </summary>
    Private Function TrovaSIDGruppoDiServizi(ByVal SIDServizioEnterprise As Guid) As Guid
        Dim SIDGruppoDiServizi As Guid = GUID_NULLO
        Dim Connessione As SqlConnection
        Dim Cmd As SqlCommand
        Dim Msg As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim Query As String = ""

        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore = False Then
            Query = "select SIDGruppoDiServizi"
            Query += " from SEGruppiDiServiziServiziEnterprise"
            Query += " where SIDOrganizzazione = @SIDOrganizzazione"
            Query += "   and SIDServizioEnterprise = @SIDServizioEnterprise"
            Cmd = New SqlCommand(Query, Connessione)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal.ToString)
            Cmd.Parameters.AddWithValue("@SIDServizioEnterprise", SIDServizioEnterprise.ToString)
            Try
                Msg = Cmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Errore = False Then
                With Msg
                    If .HasRows Then
                        ' Only the first row is read, because HasRows guarantees at least one.
                        .Read()
                        SIDGruppoDiServizi = .GetGuid(0)
                    End If
                    .Close()
                End With
            End If

            Connessione.Close()
        End If

        Return SIDGruppoDiServizi
    End Function

    ''' <summary>
    ''' Rebuilds the grid's single description column from the reused column object; each loader
    ''' calls it before adding rows.
    ''' </summary>
    Public Sub AggiungiTestataTabellaElementiAutorizzati()

        GrigliaDati.Columns.Clear()

        ColonnaDescrizioneOggetto.ValueType = "".GetType
        ' FontStyle.Regular is zero, so OR-ing it keeps the grid font's own style unchanged; for
        ' example a Bold grid font stays Bold.
        ColonnaDescrizioneOggetto.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDati.Font, _
                                                                                  GrigliaDati.Font.Style Or System.Drawing.FontStyle.Regular)
        ColonnaDescrizioneOggetto.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOggetto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneOggetto.HeaderText = My.Resources.Descrizione_elemento
        ' The name must equal COLONNA_DESCRIZIONE_ELEMENTO, since the row builders look up cells
        ' by it.
        ColonnaDescrizioneOggetto.Name = COLONNA_DESCRIZIONE_ELEMENTO
        ColonnaDescrizioneOggetto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' Automatic sorting lets the user reorder rows by clicking the header, overriding the
        ' description order the queries return.
        ColonnaDescrizioneOggetto.SortMode = DataGridViewColumnSortMode.Automatic

        GrigliaDati.Columns.Add(ColonnaDescrizioneOggetto)

    End Sub

    Public Sub AggiungiRigaTabellaElementiAutorizzatiTuttiGliElementiEreditati()
        ' Rows.Add with no arguments appends an empty row and returns its index, which is then
        ' used to reach the row and its cell.
        Dim RigaE As Integer = GrigliaDati.Rows.Add
        Dim ObjRiga As DataGridViewRow = GrigliaDati.Rows.Item(RigaE)

        'Memorizza il puntatore al servizio enterprise
        Dim PuntatoreOggettoServizioEnterprise As New LanleRix.StoredProcedures.PuntatoreOggettoServizioEnterprise(SIDOrganizzazione_internal, GUID_NULLO)
        ObjRiga.Tag = PuntatoreOggettoServizioEnterprise

        'Aggiunge la riga di tutti i servizi enterprise
        Dim CellaDescrizioneGruppo As LanleRix.ImageControls.DataGridViewImageAndTextCell = GrigliaDati.Item(COLONNA_DESCRIZIONE_ELEMENTO, RigaE)
        CellaDescrizioneGruppo.Immagine = Icone_internal.ImageListIconeDinamiche_internal.Images.Item(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE)
        ' Level 1 labels the row as all objects; levels 2 and 3 label it as all elements
        ' authorized for the parent object.
        If SIDTipoProblema2_internal = GUID_NULLO Then
            CellaDescrizioneGruppo.Testo = My.Resources.TUTTI_GLI_OGGETTI
        Else
            CellaDescrizioneGruppo.Testo = My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE
        End If

    End Sub

    ''' <summary>
    ''' Adds one specific service row whose Tag points at the service, drawn either as permitted,
    ''' with its own icon and description, or as forbidden, with the forbidden icon and grey
    ''' struck-through text.
    ''' </summary>
    Public Sub AggiungiRigaTabellaElementiAutorizzati(ByVal SwOggettoPermesso As Boolean, _
                                                      ByVal SIDGruppoDiServizi As Guid, _
                                                      ByVal SIDServizioEnterprise As Guid)
        Dim RigaE As Integer = GrigliaDati.Rows.Add
        Dim ObjRiga As DataGridViewRow = GrigliaDati.Rows.Item(RigaE)

        'Memorizza il puntatore al servizio enterprise
        Dim PuntatoreOggettoServizioEnterprise As New LanleRix.StoredProcedures.PuntatoreOggettoServizioEnterprise(SIDOrganizzazione_internal, SIDServizioEnterprise)
        ObjRiga.Tag = PuntatoreOggettoServizioEnterprise

        'Aggiunge il servizio enterprise
        Dim CellaDescrizioneGruppo As LanleRix.ImageControls.DataGridViewImageAndTextCell = GrigliaDati.Item(COLONNA_DESCRIZIONE_ELEMENTO, RigaE)
        If SwOggettoPermesso Then
            'Permesso per questo servizio enterprise
            CellaDescrizioneGruppo.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.CodiceIconaDinamicaPerSIDServizioEnterprise(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDServizioEnterprise))
            CellaDescrizioneGruppo.Testo = ModuliComuni_internal.LeggiDescrizioneServizioEnterprise(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDServizioEnterprise)
        Else
            'Vietato questo servizio enterprise
            CellaDescrizioneGruppo.Immagine = Icone_internal.ImageListIconeDinamiche_internal.Images.Item(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)
            'Carattere barrato
            CellaDescrizioneGruppo.Font = New System.Drawing.Font(GrigliaDati.Font, GrigliaDati.Font.Style Or System.Drawing.FontStyle.Strikeout)
            'Carattere scurito
            CellaDescrizioneGruppo.ColoreTesto = Drawing.Brushes.Gray
            ' The description text is the same in both branches; only the icon and styling differ.
            CellaDescrizioneGruppo.Testo = ModuliComuni_internal.LeggiDescrizioneServizioEnterprise(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDServizioEnterprise)
        End If
    End Sub

#End Region

#Region "*******************************  GESTIONE GRIGLIA  *******************************"

    Private Sub GrigliaDati_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrigliaDati.CellContentClick

    End Sub

    ''' <summary>
    ''' Selects the clicked row so the remove command can read SelectedRows, and enables remove only
    ''' for data rows; a RowIndex of -1 means the column header.
    ''' </summary>
    Private Sub GrigliaDati_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GrigliaDati.CellMouseDown

        ' Moves focus to the form before the row selection changes.
        Me.Select()

        If e.RowIndex >= 0 Then
            GrigliaDati.Rows.Item(e.RowIndex).Selected = True
            MenuItemRimuoviElemento.Enabled = True
        Else
            MenuItemRimuoviElemento.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' When no child control lies at the click point, add and refresh are enabled and remove is
    ''' disabled. The point is in the grid's own coordinates, as GetChildAtPoint expects.
    ''' </summary>
    Private Sub GrigliaDati_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles GrigliaDati.MouseDown

        Dim PuntoMouse As System.Drawing.Point
        Dim ObjGriglia As Object

        PuntoMouse.X = e.X
        PuntoMouse.Y = e.Y
        ObjGriglia = GrigliaDati.GetChildAtPoint(PuntoMouse)
        If ObjGriglia Is Nothing Then
            MenuItemAggiungi.Enabled = True
            MenuItemRimuoviElemento.Enabled = False
            MenuItemAggiornaTabella.Enabled = True
        End If

    End Sub
#End Region

#Region "*******************************  GESTIONE MENU'  *******************************"

    ''' <summary>
    ''' Creates the catch-all record for the current level by passing GUID_NULLO as the service
    ''' through the matching stored procedure, then reloads that level. The grid is reloaded only if
    ''' the procedure reports no error.
    ''' </summary>
    Private Sub MenuItemAggiungiTuttiGliElementi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemAggiungiTuttiGliElementi.Click

        If SIDTipoProblema2_internal = GUID_NULLO Then
            LogiXSP_internal.SPTipoProblema1AggiungiServizioEnterpriseAutorizzato(NomeServer_internal, _
                                                                                  NomeDatabase_internal, _
                                                                                  False, _
                                                                                  SIDOrganizzazione_internal, _
                                                                                  SIDTipoProblema1_internal, _
                                                                                  GUID_NULLO)
            If LogiXSP_internal.ErroreProcedura = True Then
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Else
                CaricaTipiProblema1ServiziEnterpriseAutorizzati()
            End If
        Else
            If SIDTipoProblema3_internal = GUID_NULLO Then
                LogiXSP_internal.SPTipoProblema2AggiungiServizioEnterpriseAutorizzato(NomeServer_internal, _
                                                                                      NomeDatabase_internal, _
                                                                                      False, _
                                                                                      SIDOrganizzazione_internal, _
                                                                                      SIDTipoProblema1_internal, _
                                                                                      SIDTipoProblema2_internal, _
                                                                                      GUID_NULLO)
                If LogiXSP_internal.ErroreProcedura = True Then
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Else
                    CaricaTipiProblema2ServiziEnterpriseAutorizzati()
                End If
            Else
                LogiXSP_internal.SPTipoProblema3AggiungiServizioEnterpriseAutorizzato(NomeServer_internal, _
                                                                                      NomeDatabase_internal, _
                                                                                      False, _
                                                                                      SIDOrganizzazione_internal, _
                                                                                      SIDTipoProblema1_internal, _
                                                                                      SIDTipoProblema2_internal, _
                                                                                      SIDTipoProblema3_internal, _
                                                                                      GUID_NULLO)
                If LogiXSP_internal.ErroreProcedura = True Then
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Else
                    CaricaTipiProblema3ServiziEnterpriseAutorizzati()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens an add dialog and reloads the current level only when it returns True. Level 1 uses
    ''' the dialog that searches enterprise services; levels 2 and 3 use the inherited-service
    ''' dialog with all four SIDs.
    ''' </summary>
    Private Sub MenuItemAggiungiElemento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemAggiungiElemento.Click

        If SIDTipoProblema2_internal = GUID_NULLO Then
            Dim Finestra As New FormListaAggiungiElementoAutorizzatoTuttiGliElementi

            If Finestra.ShowDialogConDati(NomeServer_internal, _
                                          NomeDatabase_internal, _
                                          ConnectionTimeOut_internal, _
                                          TipoRicerca.CERCA_SERVIZIO_ENTERPRISE, _
                                          SIDOrganizzazione_internal, _
                                          SIDTipoProblema1_internal, _
                                          SIDTipoProblema2_internal, _
                                          SIDTipoProblema3_internal) = True Then
                CaricaTipiProblema1ServiziEnterpriseAutorizzati()
            End If
        Else
            If SIDTipoProblema3_internal = GUID_NULLO Then
                Dim Finestra As New FormListaAggiungiServizioEnterpriseEreditato

                If Finestra.ShowDialogConDati(NomeServer_internal, _
                                              NomeDatabase_internal, _
                                              ConnectionTimeOut_internal, _
                                              SIDOrganizzazione_internal, _
                                              SIDTipoProblema1_internal, _
                                              SIDTipoProblema2_internal, _
                                              SIDTipoProblema3_internal) = True Then
                    CaricaTipiProblema2ServiziEnterpriseAutorizzati()
                End If
            Else
                Dim Finestra As New FormListaAggiungiServizioEnterpriseEreditato

                If Finestra.ShowDialogConDati(NomeServer_internal, _
                                              NomeDatabase_internal, _
                                              ConnectionTimeOut_internal, _
                                              SIDOrganizzazione_internal, _
                                              SIDTipoProblema1_internal, _
                                              SIDTipoProblema2_internal, _
                                              SIDTipoProblema3_internal) = True Then
                    CaricaTipiProblema3ServiziEnterpriseAutorizzati()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes the selected service for the current level after confirmation, using the SID stored
    ''' in the row's Tag. On success the row is dropped from the grid directly, with no reload.
    ''' </summary>
    Private Sub MenuItemRimuoviElemento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemRimuoviElemento.Click
        Dim IndiceElemento As Integer
        Dim SIDServizioEnterprise As Guid = GUID_NULLO

        ' Needs a selected row; CellMouseDown selects one and enables this command only for data
        ' rows.
        IndiceElemento = GrigliaDati.SelectedRows.Item(0).Index
        If IndiceElemento >= 0 And IndiceElemento < GrigliaDati.Rows.Count Then

            ' Every row carries a PuntatoreOggettoServizioEnterprise in its Tag; for the catch-all
            ' row its SID is GUID_NULLO.
            SIDServizioEnterprise = CType(GrigliaDati.Rows.Item(IndiceElemento).Tag, LanleRix.StoredProcedures.PuntatoreOggettoServizioEnterprise).SIDServizioEnterprise

            If MsgBox(My.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                ' The stored procedure is chosen by the same level test, and each gets the SIDs of
                ' its own level plus the service.
                If SIDTipoProblema2_internal = GUID_NULLO Then
                    LogiXSP_internal.SPTipoProblema1RimuoviServizioEnterpriseAutorizzato(NomeServer_internal, _
                                                                                         NomeDatabase_internal, _
                                                                                         False, _
                                                                                         SIDOrganizzazione_internal, _
                                                                                         SIDTipoProblema1_internal, _
                                                                                         SIDServizioEnterprise)
                Else
                    If SIDTipoProblema3_internal = GUID_NULLO Then
                        LogiXSP_internal.SPTipoProblema2RimuoviServizioEnterpriseAutorizzato(NomeServer_internal, _
                                                                                             NomeDatabase_internal, _
                                                                                             False, _
                                                                                             SIDOrganizzazione_internal, _
                                                                                             SIDTipoProblema1_internal, _
                                                                                             SIDTipoProblema2_internal, _
                                                                                             SIDServizioEnterprise)
                    Else
                        LogiXSP_internal.SPTipoProblema3RimuoviServizioEnterpriseAutorizzato(NomeServer_internal, _
                                                                                               NomeDatabase_internal, _
                                                                                               False, _
                                                                                               SIDOrganizzazione_internal, _
                                                                                               SIDTipoProblema1_internal, _
                                                                                               SIDTipoProblema2_internal, _
                                                                                               SIDTipoProblema3_internal, _
                                                                                               SIDServizioEnterprise)
                    End If
                End If

                ' On failure the error is shown and the row stays in the grid.
                If LogiXSP_internal.ErroreProcedura = True Then
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Exit Sub
                End If

                MsgBox(My.Resources.Elemento_rimosso_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                ' Removes the row that is still selected rather than re-reading the index, so
                ' nothing else in the grid changes and the database is not queried again.
                GrigliaDati.Rows.Remove(GrigliaDati.SelectedRows.Item(0))

            End If

        End If

    End Sub

    Private Sub MenuItemAggiornaTabella_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemAggiornaTabella.Click
    End Sub

#End Region

End Class
