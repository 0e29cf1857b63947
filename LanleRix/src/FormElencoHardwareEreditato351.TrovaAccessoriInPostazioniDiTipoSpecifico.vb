' For the hardware item selected in the grid, opens a new MDI child window listing the hardware
' whose model is registered as an accessory of that item's model and which sits in a workstation
' of a type the user picks. The click handler first asks for confirmation and builds a title
' through Icone_internal. It then reads the item's type, producer and model from the Hardware
' table and asks for the workstation type through a picker dialog. The listing query is split into
' from, join and where parts and handed to a FormElencoHardwareEreditato350 instance, which loads
' its table asynchronously only if its setup call returns True.
Partial Public Class FormElencoHardwareEreditato351
    Inherits FormElencoHardwareEreditatoGenerico

    REM ***************************************************************
    REM ***************************************************************
    REM ***************************************************************
    REM *** MENU 4 - GESTIONE HARDWARE 
    REM ***************************************************************
    REM ***************************************************************
    REM ***************************************************************

    Private Sub MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Click
        Dim PuntatoreOggettoHardware_temp As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        Dim StringaConnessioneSQL As SqlClient.SqlConnection
        Dim StringaRichiestaSQL As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader
        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim StringaSQL As String = ""
        Dim Debug As Boolean = False
        Dim PrimoZoneSQL As String = ""
        Dim SecondoZoneSQL As String = ""
        Dim TerzoZoneSQL As String = ""
        Dim TestoQuestionDialog As String = ""
        Dim Titolo As String

        Dim SIDTipoHardwarePrincipale_temp As Guid
        Dim SIDProduttoreHardwarePrincipale_temp As Guid
        Dim SIDModelloHardwarePrincipale_temp As Guid

        Dim SIDTipoPostazione_temp As Guid = GUID_NULLO

        Dim ConfermaFiltroProprieta As Boolean = False

        ' The listing can be slow, so any answer but Yes leaves before any database work is done.
        If MsgBox(My.Resources.Questa_è_una_lista_che_può_richiedere_molto_tempo_per_essere_elaborata_Vuoi_procedere, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) <> MsgBoxResult.Yes Then Exit Sub

        ' Only the first selected row is used, and its Tag must hold a PuntatoreOggettoHardware
        ' carrying the organization and hardware SIDs.
        PuntatoreOggettoHardware_temp = GrigliaDatiVB.SelectedRows.Item(0).Tag

        ' Builds the extended description of the selected item, then reads it back from
        ' StringaHardwareCorrente for the window title.
        Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoHardware_temp.SIDOrganizzazione, PuntatoreOggettoHardware_temp.SIDHardware)
        Titolo = Icone_internal.StringaHardwareCorrente

        StringaConnessioneSQL = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' A failed open is recorded in Errore and MessaggioErrore instead of being thrown, and the
        ' final Else branch shows it.
        Try
            StringaConnessioneSQL.Open()
        Catch exception As Exception
            Errore = True
            MessaggioErrore = exception.Message
        End Try

        If Not Errore Then
            Try
            ' Fetches the type, producer and model GUIDs of the selected item; together they
            ' identify its model in ModelliHardwareAccessori.
            StringaSQL = "Select SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware"
            StringaSQL += " from Hardware"
            StringaSQL += " where SIDOrganizzazione = '" & PuntatoreOggettoHardware_temp.SIDOrganizzazione.ToString & "'"
            StringaSQL += "   and SIDHardware = '" & PuntatoreOggettoHardware_temp.SIDHardware.ToString & "'"

            StringaRichiestaSQL = New SqlClient.SqlCommand(StringaSQL, StringaConnessioneSQL)
            Try
                Reader = StringaRichiestaSQL.ExecuteReader()
            Catch exception As Exception
                Errore = True
                MessaggioErrore = exception.Message
            End Try
            If Not Errore Then
                With Reader
                    ' Only the first row is read, since organization plus hardware SID is expected
                    ' to match one record. No row sets Errore and shows a not-found message, so
                    ' the picker is never opened.
                    If .HasRows Then
                        .Read()
                        SIDTipoHardwarePrincipale_temp = .GetGuid(0)
                        SIDProduttoreHardwarePrincipale_temp = .GetGuid(1)
                        SIDModelloHardwarePrincipale_temp = .GetGuid(2)
                    Else
                        Errore = True
                        MsgBox(My.Resources.L_oggetto_non_è_stato_trovato_nel_dataBase, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    .Close()
                End With
                If Not Errore Then
                    Dim FormScegliTipoPostazione_temp As LanleRix.Struttura.FormScegliTipoPostazione350
                    FormScegliTipoPostazione_temp = New LanleRix.Struttura.FormScegliTipoPostazione350
                    ' The picker returns GUID_NULLO when no workstation type is chosen; that sets
                    ' ConfermaFiltroProprieta and the listing is skipped without any message.
                    SIDTipoPostazione_temp = FormScegliTipoPostazione_temp.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoHardware_temp.SIDOrganizzazione)
                    If SIDTipoPostazione_temp = GUID_NULLO Then
                        ConfermaFiltroProprieta = True
                    End If
                    If Not ConfermaFiltroProprieta Then
                        TestoQuestionDialog = My.Resources.Elenco_accessori_per & " " & Titolo
                        Dim FormElencoHardwareEreditato_temp As New FormElencoHardwareEreditato350
                        FormElencoHardwareEreditato_temp.MdiParent = FinestraMDIMain_global

                        ' The query is kept as separate from, join and where parts, all passed
                        ' individually to ShowNoDialogConDati.
                        PrimoZoneSQL = " from Hardware"

                        SecondoZoneSQL = " inner join Organizzazioni"
                        SecondoZoneSQL += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        ' A Hardware row qualifies when its type, producer and model equal the
                        ' accessory side of a ModelliHardwareAccessori row in the same
                        ' organization.
                        SecondoZoneSQL += " inner join ModelliHardwareAccessori"
                        SecondoZoneSQL += "   on ModelliHardwareAccessori.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                        SecondoZoneSQL += "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = Hardware.SIDTipoHardware"
                        SecondoZoneSQL += "   and ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio = Hardware.SIDProduttoreHardware"
                        SecondoZoneSQL += "   and ModelliHardwareAccessori.SIDModelloHardwareAccessorio = Hardware.SIDModelloHardware"
                        ' The inner join on Postazioni keeps only hardware assigned to a
                        ' workstation, which the where clause needs in order to filter on the
                        ' workstation type.
                        SecondoZoneSQL += " inner join Postazioni"
                        SecondoZoneSQL += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        SecondoZoneSQL += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                        ' Ties the principal side of the accessory row to the selected item's
                        ' model and fixes the workstation type. Example: if the selected item has
                        ' model M and model A is listed as an accessory of M, every model A item
                        ' in a workstation of the chosen type appears.
                        TerzoZoneSQL = " where ModelliHardwareAccessori.SIDOrganizzazione = '" & PuntatoreOggettoHardware_temp.SIDOrganizzazione.ToString & "'"
                        TerzoZoneSQL += "   and ModelliHardwareAccessori.SIDTipoHardware = '" & SIDTipoHardwarePrincipale_temp.ToString & "'"
                        TerzoZoneSQL += "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" & SIDProduttoreHardwarePrincipale_temp.ToString & "'"
                        TerzoZoneSQL += "   and ModelliHardwareAccessori.SIDModelloHardware = '" & SIDModelloHardwarePrincipale_temp.ToString & "'"
                        TerzoZoneSQL += "    and Postazioni.SIDTipoPostazione = '" & SIDTipoPostazione_temp.ToString & "'"

                        ' Asynchronous loading starts only when ShowNoDialogConDati returns True,
                        ' with Debug passed as False.
                        If FormElencoHardwareEreditato_temp.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, Debug,
                                                                                PrimoZoneSQL, SecondoZoneSQL, TerzoZoneSQL, ProgressBarCaricamentoDati_internal, TestoQuestionDialog, FinestraMDIMain_global.Asset1, False) Then
                            FormElencoHardwareEreditato_temp.CaricaTabellaHardwareAsincrona()
                        End If
                    End If
                End If
            Else
                ' Shows the error from ExecuteReader; the Finally block below still closes the
                ' connection.
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            Finally
                ' Runs on every path once the connection is open, including exceptions from later
                ' steps, so the reader and the connection are both released.
                If Reader IsNot Nothing Then Reader.Close()
                StringaConnessioneSQL.Close()
            End Try
        Else
            ' Reached only when the connection could not be opened, and shows the message captured
            ' from that exception.
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

End Class
