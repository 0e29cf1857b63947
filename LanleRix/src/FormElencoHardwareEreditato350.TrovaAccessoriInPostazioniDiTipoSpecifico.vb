' Finds accessories installed in workstations of a chosen type for the hardware item selected in
' the grid, and opens the result as a new child list window. After a confirmation prompt, the
' click handler reads the selected row's pointer, builds a descriptive title, opens a SQL
' connection and looks up the item's type, producer and model. The user then picks a workstation
' type. Those values become join and filter fragments that a new FormElencoHardwareEreditato350
' uses to load its table. Two plain classes at the end carry a hardware item's organization, its
' from and to location keys, and dates for a transfer.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

Partial Public Class FormElencoHardwareEreditato350
    Inherits LanleRix.FormElencoHardwareEreditatoGenerico

    ''' <summary>
    ''' Helpers used by the handler below: the connection-string source, the hardware description
    ''' builder and the progress bar handed on to the child list. None of them is assigned in this
    ''' handler.
    ''' </summary>
    Private LogiXSP_internal As SP
    Private Icone_internal As LanleRix.IconeHardware.Icone
    Private ProgressBarCaricamentoDati_internal As System.Windows.Forms.ProgressBar

    ''' <summary>
    ''' Control flows through SwErrore: each failing step sets it and records a message, later steps
    ''' are skipped, and exactly one message box reports the failure. Declining the prompt or
    ''' cancelling the type picker ends without any message.
    ''' </summary>
    Private Sub MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Click
        Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoHardware = Nothing
        Dim DBSqlConnection As System.Data.SqlClient.SqlConnection = Nothing

        Dim DBSqlCommand As System.Data.SqlClient.SqlCommand = Nothing
        Dim DBSqlDataReader As System.Data.SqlClient.SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim Stringa As String = ""
        Dim SwAggiorna As Boolean = False
        Dim StringaTop As String = ""
        Dim StringaJoin As String = ""
        Dim StringaWhere As String = ""
        Dim StringaTipo As String = ""

        Dim StringaTitolo As String
        Dim SIDTipoHardware As Guid 'id del tipo hw
        Dim SIDProduttoreHardware As Guid 'id del produttore
        Dim SIDModelloHardware As Guid 'id del modello

        Dim SIDTipoPostazione As Guid = GUID_NULLO
        Dim SwAnnullaOperazione As Boolean = False

        ' The lookup and the child load can be slow, so nothing runs unless the user answers Yes.
        If MsgBox(My.Resources.Questa_è_una_lista_che_può_richiedere_molto_tempo_per_essere_elaborata_Vuoi_procedere, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' Assumes at least one row is selected. Only the first selected row is used, and its
            ' Tag must hold a PuntatoreOggettoHardware.
            PuntatoreOggetto = GrigliaDatiVB.SelectedRows.Item(0).Tag

            ' Fills StringaHardwareCorrente with the item's extended description, which the next
            ' line reads to build the list title.
            Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, _
                           NomeDataBase_internal, _
                           PuntatoreOggetto.SIDOrganizzazione, _
                           PuntatoreOggetto.SIDHardware)

            StringaTitolo = Icone_internal.StringaHardwareCorrente

            ' The connection string is built from the same server and database names this list was
            ' opened with.
            DBSqlConnection = New System.Data.SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            'Provo ad aprire il db
            Try
                ' An open failure is only recorded here; the message is shown in the outer Else
                ' and no query runs.
                DBSqlConnection.Open()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try


            If SwErrore = False Then
                ' The Finally closes the reader and the connection on every path through this
                ' block, including exceptions thrown by later steps.
                Try
                'Trovo SIDTipoHW e Produttore per hw
                Stringa = "Select SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware"
                Stringa = String.Concat(Stringa, " from Hardware")
                Stringa = String.Concat(Stringa, " where SIDOrganizzazione = '", PuntatoreOggetto.SIDOrganizzazione.ToString, "'")
                Stringa = String.Concat(Stringa, "   and SIDHardware = '", PuntatoreOggetto.SIDHardware.ToString, "'")

                DBSqlCommand = New System.Data.SqlClient.SqlCommand(Stringa, DBSqlConnection)
                Try
                    DBSqlDataReader = DBSqlCommand.ExecuteReader()

                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                If SwErrore = False Then
                    With DBSqlDataReader
                        ' Only the first row is read. If there is none, the three Guids keep their
                        ' default value, but SwErrore stops them from being used and the error is
                        ' reported here rather than at the Else below.
                        If .HasRows Then
                            .Read()
                            SIDTipoHardware = .GetGuid(0) 'SIDTipoHardware
                            SIDProduttoreHardware = .GetGuid(1) 'SIDProduttoreHardware
                            SIDModelloHardware = .GetGuid(2) 'SIDModelloHardware
                        Else
                            SwErrore = True
                            MsgBox(My.Resources.L_oggetto_non_è_stato_trovato_nel_dataBase, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                        ' The reader is closed as soon as the keys are read. The Finally repeats
                        ' the close, which has no effect on a reader that is already closed.
                        .Close()
                    End With

                    If SwErrore = False Then
                        Dim EH As New LanleRix.Struttura.FormScegliTipoPostazione350
                        ' Returns GUID_NULLO when no workstation type was chosen, which abandons
                        ' the operation without a message.
                        SIDTipoPostazione = EH.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggetto.SIDOrganizzazione)
                        If SIDTipoPostazione = GUID_NULLO Then
                            SwAnnullaOperazione = True
                        End If

                        If SwAnnullaOperazione = False Then
                            ' Caption for the child list: the localized prefix, a space, then the
                            ' description built above.
                            StringaTipo = My.Resources.Elenco_accessori_per & " " & StringaTitolo

                            'carico elenco hw
                            'preparo la query x la figlia
                            Dim EHFiglia As New FormElencoHardwareEreditato350

                            ' The child opens as a separate MDI window of the main frame, not
                            ' inside this list.
                            EHFiglia.MdiParent = FinestraMDIMain_global
                            ' StringaTop holds only the FROM clause, and the join and where
                            ' fragments follow it. Each fragment begins with a space, so
                            ' concatenating them in order keeps the SQL keywords separated.
                            StringaTop = " from Hardware"

                            ' Each Hardware row is joined to ModelliHardwareAccessori where its
                            ' own type, producer and model appear on the accessory side, and to
                            ' the Postazione it sits in. The inner joins drop hardware that has no
                            ' matching accessory entry or no workstation.
                            StringaJoin = " inner join Organizzazioni"
                            StringaJoin = String.Concat(StringaJoin, "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione")

                            'modelli dell'hw accessorio
                            StringaJoin = String.Concat(StringaJoin, " inner join ModelliHardwareAccessori")
                            StringaJoin = String.Concat(StringaJoin, "   on ModelliHardwareAccessori.SIDOrganizzazione = Hardware.SIDOrganizzazione")
                            StringaJoin = String.Concat(StringaJoin, "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = Hardware.SIDTipoHardware")
                            StringaJoin = String.Concat(StringaJoin, "   and ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio = Hardware.SIDProduttoreHardware")
                            StringaJoin = String.Concat(StringaJoin, "   and ModelliHardwareAccessori.SIDModelloHardwareAccessorio = Hardware.SIDModelloHardware")
                            StringaJoin = String.Concat(StringaJoin, " inner join Postazioni")
                            StringaJoin = String.Concat(StringaJoin, "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione")
                            StringaJoin = String.Concat(StringaJoin, "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)")

                            ' Restricts results to accessory entries whose main model equals the
                            ' selected item's type, producer and model within its organization,
                            ' and to workstations of the chosen type. For example, for an item of
                            ' model M it lists every hardware whose model is registered as an
                            ' accessory of M and that sits in such a workstation.
                            StringaWhere = " where ModelliHardwareAccessori.SIDOrganizzazione = '" & PuntatoreOggetto.SIDOrganizzazione.ToString & "'"

                            StringaWhere = String.Concat(StringaWhere, "   and ModelliHardwareAccessori.SIDTipoHardware = '", SIDTipoHardware.ToString, "'")
                            StringaWhere = String.Concat(StringaWhere, "   and ModelliHardwareAccessori.SIDProduttoreHardware = '", SIDProduttoreHardware.ToString, "'")
                            StringaWhere = String.Concat(StringaWhere, "   and ModelliHardwareAccessori.SIDModelloHardware = '", SIDModelloHardware.ToString, "'")
                            StringaWhere = String.Concat(StringaWhere, "    and Postazioni.SIDTipoPostazione = '", SIDTipoPostazione.ToString, "'")

                            ' The table load starts only when ShowNoDialogConDati returns True.
                            ' The child receives server and database names, not this connection,
                            ' which the Finally closes right after.
                            If EHFiglia.ShowNoDialogConDati(NomeServer_internal, _
                                                            NomeDataBase_internal, _
                                                            ConnectionTimeOut_internal, _
                                                            VersioneDataBase_internal, _
                                                            SwAggiorna, _
                                                            StringaTop, _
                                                            StringaJoin, _
                                                            StringaWhere, _
                                                            ProgressBarCaricamentoDati_internal, _
                                                            StringaTipo, _
                                                            FinestraMDIMain_global.Asset1, _
                                                            False) Then

                                EHFiglia.CaricaTabellaHardwareAsincrona()
                            End If
                        End If
                    End If


                Else
                    ' Reached only when ExecuteReader failed; a missing row was already reported
                    ' above.
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                End If

                Finally
                    If DBSqlDataReader IsNot Nothing Then DBSqlDataReader.Close()
                    DBSqlConnection.Close()
                End Try
            Else
                'errore db
                'annullo op
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

        End If
    End Sub

End Class 'FormElencoHardwareEreditato350

''' <summary>
''' Plain data holder for moving one hardware item: its organization, the item, six from-location
''' keys (area down to workstation), the matching six to-location keys and the change time. The
''' constructor copies each argument into its field.
''' </summary>
Public Class OggettoTrasferimentoHardware
    Public SIDOrganizzazione As System.Guid

    Public SIDHardware As System.Guid

    Public SIDAreaDa As System.Guid
    Public SIDSitoDa As System.Guid
    Public SIDBuildingDa As System.Guid
    Public SIDPianoDa As System.Guid
    Public SIDRoomDa As System.Guid
    Public SIDPostazioneDa As System.Guid

    Public SIDAreaA As System.Guid
    Public SIDSitoA As System.Guid
    Public SIDBuildingA As System.Guid
    Public SIDPianoA As System.Guid
    Public SIDRoomA As System.Guid
    Public SIDPostazioneA As System.Guid

    Public DataModifica As System.DateTime

    Public Sub New(ByVal Organizzazione As System.Guid, _
                    ByVal Hardware As System.Guid, _
                    ByVal AreaDa As System.Guid, _
                    ByVal SitoDa As System.Guid, _
                    ByVal BuildingDa As System.Guid, _
                    ByVal PianoDa As System.Guid, _
                    ByVal RoomDa As System.Guid, _
                    ByVal PostazioneDa As System.Guid, _
                    ByVal AreaA As System.Guid, _
                    ByVal SitoA As System.Guid, _
                    ByVal BuildingA As System.Guid, _
                    ByVal PianoA As System.Guid, _
                    ByVal RoomA As System.Guid, _
                    ByVal PostazioneA As System.Guid, _
                    ByVal Data As System.DateTime)
        Me.SIDOrganizzazione = Organizzazione
        Me.SIDAreaDa = AreaDa
        Me.SIDSitoDa = SitoDa
        Me.SIDBuildingDa = BuildingDa
        Me.SIDPianoDa = PianoDa
        Me.SIDRoomDa = RoomDa
        Me.SIDPostazioneDa = PostazioneDa

        Me.SIDAreaA = AreaA
        Me.SIDSitoA = SitoA
        Me.SIDBuildingA = BuildingA
        Me.SIDPianoA = PianoA
        Me.SIDRoomA = RoomA
        Me.SIDPostazioneA = PostazioneA
        Me.SIDHardware = Hardware
        Me.DataModifica = Data

    End Sub
End Class
''' <summary>
''' Same shape for a workstation-oriented transfer, with a load time in place of a change time and
''' an unload time that starts unset.
''' </summary>
Public Class OggettoTrasferimentoHardwarePerPostazione
    Public SIDOrganizzazione As System.Guid

    Public SIDAreaDa As System.Guid
    Public SIDSitoDa As System.Guid
    Public SIDBuildingDa As System.Guid
    Public SIDPianoDa As System.Guid
    Public SIDRoomDa As System.Guid
    Public SIDPostazioneDa As System.Guid

    Public SIDAreaA As System.Guid
    Public SIDSitoA As System.Guid
    Public SIDBuildingA As System.Guid
    Public SIDPianoA As System.Guid
    Public SIDRoomA As System.Guid
    Public SIDPostazioneA As System.Guid

    Public SIDHardware As System.Guid
    Public DataCaricamento As System.DateTime
    Public DataScaricamento As System.DateTime

    Public Sub New(ByVal Organizzazione As System.Guid, _
                    ByVal Hardware As System.Guid, _
                    ByVal AreaDa As System.Guid, _
                    ByVal SitoDa As System.Guid, _
                    ByVal BuildingDa As System.Guid, _
                    ByVal PianoDa As System.Guid, _
                    ByVal RoomDa As System.Guid, _
                    ByVal PostazioneDa As System.Guid, _
                    ByVal AreaA As System.Guid, _
                    ByVal SitoA As System.Guid, _
                    ByVal BuildingA As System.Guid, _
                    ByVal PianoA As System.Guid, _
                    ByVal RoomA As System.Guid, _
                    ByVal PostazioneA As System.Guid, _
                    ByVal Caricamento As System.DateTime)
        Me.SIDOrganizzazione = Organizzazione

        Me.SIDHardware = Hardware

        Me.SIDAreaDa = AreaDa
        Me.SIDSitoDa = SitoDa
        Me.SIDBuildingDa = BuildingDa
        Me.SIDPianoDa = PianoDa
        Me.SIDRoomDa = RoomDa
        Me.SIDPostazioneDa = PostazioneDa

        Me.SIDAreaA = AreaA
        Me.SIDSitoA = SitoA
        Me.SIDBuildingA = BuildingA
        Me.SIDPianoA = PianoA
        Me.SIDRoomA = RoomA
        Me.SIDPostazioneA = PostazioneA

        Me.DataCaricamento = Caricamento
        ' Assigning Nothing to a DateTime gives its default value; the constructor takes no unload
        ' time.
        Me.DataScaricamento = Nothing

    End Sub
End Class
