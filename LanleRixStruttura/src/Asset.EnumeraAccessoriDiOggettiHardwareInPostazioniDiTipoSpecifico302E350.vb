' Builds SQL text that lists hardware accessories installed in workstations of a user-chosen kind,
' for the hardware model selected in the Albero tree, and hands that text to listeners by raising
' an event instead of running it. Each method reads server, database, version and node kind from
' the selected node's Tag, shows a modal dialog to choose the workstation filter, and stops if
' nothing was chosen. Both join ModelliHardwareAccessori to Hardware on the accessory columns,
' then to Organizzazioni and Postazioni. The 302 variant filters on Postazioni.Contenitore and
' sends complete count and list queries. The 350 variant filters on Postazioni.SIDTipoPostazione
' and sends the from, join and where pieces separately.
Imports System.Data.SqlClient
Imports LanleRix.Registry
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raises RichiestaQueryHardware250 with a count query and a list query once the user has
    ''' picked a workstation container. Only the ModelloHardware, ModelloCPUHardware and
    ''' ModelloHardwareMaster node kinds are handled; for any other kind the Select Case matches
    ''' nothing and no event is raised.
    ''' </summary>
    Private Sub EnumeraAccessoriDiOggettiHardwareInPostazioniDiTipoSpecifico302()

        'Variabili locali
        Dim NomeServer As String = ""
        Dim NomeDataBase As String = ""
        Dim TN As TreeNode
        Dim TipoNodo As TipoNodoAlberoStruttura = Nothing
        Dim VersioneDataBase As Version
        Dim ContenitorePostazione As Integer = 0
        Dim QueryConteggio As String = ""
        Dim Query As String = ""
        Dim FromPrimario As String = ""
        Dim JoinPostazione As String = ""
        Dim WherePostazione As String = ""
        Dim OrderBy As String = ""
        Dim Titolo As String = ""
        Dim WhereHw As String = ""

        'Recupera il server e il database
        TN = Albero.SelectedNode
        ' TreeNode.Tag is typed Object, so these property reads are late-bound and resolved at run
        ' time. A tag object without one of these members fails here with a run-time error rather
        ' than at compile time.
        VersioneDataBase = TN.Tag.VersioneDataBase
        TipoNodo = TN.Tag.TipoNodo
        NomeServer = TN.Tag.NomeServer
        NomeDataBase = TN.Tag.NomeDataBase
        'E' sicuramente la versione 4.00.0000 o successiva

        'Per prima cosa crea le stringhe base a prescindere dal tipo di nodo
        'Il conteggio è identico
        QueryConteggio = "Select count(*) as NumeroRecord"


        'Ora mostra il form per scegliere il tipo di postazione
        'NON SUPPORTATA NELLE VERSIONI INFERIORI ALLA 500
        'SE SONO QUI CHIAMO SEMPRE IL FORM SPECIFICO
        Dim frm302 As New FormScegliTipoPostazione301
        ' A return value of -1 means no container was chosen and is checked next. Any other
        ' integer is inserted directly into the SQL as a numeric literal.
        ContenitorePostazione = frm302.ShowDialogConDati()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
        ' explicitly once its result has been read.
        frm302.Dispose()

        'Verifica il risultato
        If ContenitorePostazione = -1 Then Exit Sub


        'Ora è facile, perchè, sempre che il datamodel sia completo,
        'basta fare join fra i dati dell'hardware e quelli delle postazioni
        'Con la eccezione delle postazioni senza login

        'Il from dei dati principali
        'Recupera la lista dei dati
        Query = "Select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
        ' This column list only affects Query. QueryConteggio keeps its own "Select count(*)" head
        ' and shares just the from, join and where parts.
        Query &= " Postazioni.SIDArea, Postazioni.SIDSito,"
        Query &= " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
        Query &= " Hardware.SIDPostazione, Hardware.SIDHardware,"
        Query &= " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
        Query &= " Hardware.EreditaProprietarioDaPostazione, Hardware.EreditaCentriCostoDaProprietario, Hardware.SIDPostazioneProprietario,"
        Query &= " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
        Query &= " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
        Query &= " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
        Query &= " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
        Query &= " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware,"
        Query &= " Hardware.DataUltimoAggiornamentoAutomatico, "
        Query &= " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
        Query &= " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
        Query &= " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
        Query &= " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
        Query &= " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
        Query &= " Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU,"
        Query &= " Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
        Query &= " Hardware.Matricola, Hardware.SerialNumber,"
        Query &= " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
        ' suser_sname turns the stored security identifier into a login name. This column and the
        ' matching creator column below have no alias, so the receiver can only reach them by
        ' position.
        Query &= " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
        Query &= " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"
        Query &= " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
        Query &= " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
        Query &= " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"
        Query &= " Hardware.IMEI, Hardware.PUK, Hardware.MSISDN,"
        Query &= " Hardware.SIDFlag1Hardware, Hardware.NoteFlag1Hardware,"
        Query &= " Hardware.SIDFlag2Hardware, Hardware.NoteFlag2Hardware,"
        Query &= " Hardware.SIDFlag3Hardware, Hardware.NoteFlag3Hardware,"
        ' This last column has no trailing comma because the from clause that follows begins with
        ' its own leading space and keyword.
        Query &= " Postazioni.Contenitore"

        ' Built once and reused by every branch after an "and". For example, a dialog result of 3
        ' gives " Postazioni.Contenitore = 3".
        WherePostazione &= " Postazioni.Contenitore = " & ContenitorePostazione.ToString

        'Il from primario comune alle due query
        FromPrimario &= " from ModelliHardwareAccessori"
        ' A ModelliHardwareAccessori row pairs a master model with an accessory model through its
        ' *Accessorio columns. Matching those columns to Hardware type, producer and model yields
        ' the physical items that are accessories. The inner join to Postazioni drops hardware
        ' that has no matching workstation. The join to Organizzazioni supplies the description
        ' used for ordering.
        JoinPostazione &= " inner join Hardware"
        JoinPostazione &= "   on ModelliHardwareAccessori.SIDOrganizzazione = Hardware.SIDOrganizzazione"
        JoinPostazione &= "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = Hardware.SIDTipoHardware"
        JoinPostazione &= "   and ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio = Hardware.SIDProduttoreHardware"
        JoinPostazione &= "   and ModelliHardwareAccessori.SIDModelloHardwareAccessorio = Hardware.SIDModelloHardware"
        JoinPostazione &= " inner join Organizzazioni"
        JoinPostazione &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        JoinPostazione &= " inner join Postazioni"
        JoinPostazione &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        JoinPostazione &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        'Il where in base al tipo di nodo
        Select Case TipoNodo
            ' A node for a specific hardware item or model. When the tag carries a non-null
            ' SIDHardware, RecuperaModelloHardware is called with the three model variables. A
            ' False result ends the method without raising anything. When SIDHardware is null,
            ' AndAlso skips the call and the tag's model values are used as they are.
            Case TipoNodoAlberoStruttura.ModelloHardware
                Dim SIDOrganizzazione As Guid = TN.Tag.SIDOrganizzazione
                Dim SIDHardware As Guid = TN.Tag.SIDHardware
                Dim SIDTipoHardware As Guid = TN.Tag.SIDTipoHardware
                Dim SIDProduttoreHardware As Guid = TN.Tag.SIDProduttoreHardware
                Dim SIDModelloHardware As Guid = TN.Tag.SIDModelloHardware
                'Su modello hardware
                'Recupara il modello dell'hardware
                If SIDHardware <> FunzioniRentador.GUID_NULLO AndAlso RecuperaModelloHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware,
                                           SIDTipoHardware,
                                           SIDProduttoreHardware,
                                           SIDModelloHardware) = False Then Exit Sub

                ' The filter uses the master-side columns, which have no Accessorio suffix. The
                ' selected model therefore acts as the master, and the Hardware rows returned are
                ' its accessories, restricted to the chosen container.
                WhereHw = " where ModelliHardwareAccessori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereHw &= "   and ModelliHardwareAccessori.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                WhereHw &= "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                WhereHw &= "   and ModelliHardwareAccessori.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                WhereHw &= "   and " & WherePostazione
                'L'ordinamento
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"
                'Mette assieme i tre pezzi
                QueryConteggio &= FromPrimario & JoinPostazione & WhereHw
                ' Only the list query gets the order by. In SQL Server, adding ORDER BY on a
                ' non-aggregated column to the count(*) query would be rejected.
                Query &= FromPrimario & JoinPostazione & WhereHw & OrderBy
                'Composizione del titolo
                Titolo = My.Resources.Elenco_accessori_per & " " & TN.Text
                ' Both queries and the title are passed to whoever handles
                ' RichiestaQueryHardware250. This method neither opens a connection nor reads
                ' results.
                RaiseEvent RichiestaQueryHardware250(VersioneDataBase, NomeServer, NomeDataBase,
                                                     ConnectionTimeOut_internal,
                                                     QueryConteggio,
                                                     Query,
                                                     Titolo)
            ' Unlike the ModelloHardware case, no lookup is done here: type, producer and model
            ' come straight from the tag, and a different title resource is used.
            Case TipoNodoAlberoStruttura.ModelloCPUHardware
                Dim SIDOrganizzazione As Guid = TN.Tag.SIDOrganizzazione
                Dim SIDTipoHardware As Guid = TN.Tag.SIDTipoHardware
                Dim SIDProduttoreHardware As Guid = TN.Tag.SIDProduttoreHardware
                Dim SIDModelloHardware As Guid = TN.Tag.SIDModelloHardware
                'Su modello hardware

                WhereHw = " where ModelliHardwareAccessori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereHw &= "   and ModelliHardwareAccessori.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                WhereHw &= "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                WhereHw &= "   and ModelliHardwareAccessori.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                WhereHw &= "   and " & WherePostazione
                'L'ordinamento
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"
                'Mette assieme i tre pezzi
                QueryConteggio &= FromPrimario & JoinPostazione & WhereHw
                Query &= FromPrimario & JoinPostazione & WhereHw & OrderBy
                'Composizione del titolo
                Titolo = My.Resources.Elenco_accessori_per_modello_hardware & " " & TN.Text
                RaiseEvent RichiestaQueryHardware250(VersioneDataBase, NomeServer, NomeDataBase,
                                                     ConnectionTimeOut_internal,
                                                     QueryConteggio,
                                                     Query,
                                                     Titolo)
            ' Here the tag exposes the master model through its *Master properties. These fill the
            ' same variables, so the where clause is identical in form to the other branches.
            Case TipoNodoAlberoStruttura.ModelloHardwareMaster
                'Su modello hardware
                Dim SIDOrganizzazione As Guid = TN.Tag.SIDOrganizzazione
                Dim SIDTipoHardware As Guid = TN.Tag.SIDTipoHardwareMaster
                Dim SIDProduttoreHardware As Guid = TN.Tag.SIDProduttoreHardwareMaster
                Dim SIDModelloHardware As Guid = TN.Tag.SIDModelloHardwareMaster
                WhereHw = " where ModelliHardwareAccessori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                WhereHw &= "   and ModelliHardwareAccessori.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                WhereHw &= "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                WhereHw &= "   and ModelliHardwareAccessori.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                WhereHw &= "   and " & WherePostazione
                'L'ordinamento
                OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"
                'Mette assieme i tre pezzi
                QueryConteggio &= FromPrimario & JoinPostazione & WhereHw
                Query &= FromPrimario & JoinPostazione & WhereHw & OrderBy
                'Composizione del titolo
                Titolo = My.Resources.Elenco_accessori_per_modello_hardware & " " & TN.Text
                RaiseEvent RichiestaQueryHardware250(VersioneDataBase, NomeServer, NomeDataBase,
                                                     ConnectionTimeOut_internal,
                                                     QueryConteggio,
                                                     Query,
                                                     Titolo)
        End Select

    End Sub

    ''' <summary>
    ''' Same flow as the 302 variant, but the dialog returns a workstation type identifier, and the
    ''' event carries from, join and where pieces with no select list and no order by. Building
    ''' those is left to the RichiestaQueryHardware350 receiver.
    ''' </summary>
    Private Sub EnumeraAccessoriDiOggettiHardwareInPostazioniDiTipoSpecifico350()

        'Variabili locali
        Dim NomeServer As String = ""
        Dim NomeDataBase As String = ""
        ' SIDOrganizzazione is read up front, unlike in the 302 variant, because the dialog needs
        ' it to offer workstation types. Every branch below also uses it in the where clause.
        Dim SIDOrganizzazione As Guid = GUID_NULLO
        Dim TN As TreeNode
        Dim TipoNodo As TipoNodoAlberoStruttura = Nothing
        Dim VersioneDataBase As Version
        Dim SIDTipoPostazione As Guid = GUID_NULLO
        ' Stays False for every branch and is passed unchanged to the event.
        Dim UsaSoloTabellaHardware As Boolean = False
        Dim De As String = ""
        Dim Dove As String = ""
        Dim Where As String = ""
        Dim Titolo As String = ""

        'Recupera il server e il database
        TN = Albero.SelectedNode
        VersioneDataBase = TN.Tag.VersioneDataBase
        TipoNodo = TN.Tag.TipoNodo
        NomeServer = TN.Tag.NomeServer
        NomeDataBase = TN.Tag.NomeDataBase
        SIDOrganizzazione = TN.Tag.SIDOrganizzazione
        'E' sicuramente la versione 4.00.0000 o successiva


        'Ora mostra il form per scegliere il tipo di postazione
        'NON SUPPORTATA NELLE VERSIONI INFERIORI ALLA 500
        'SE SONO QUI CHIAMO SEMPRE IL FORM SPECIFICO
        Dim frm350 As New FormScegliTipoPostazione350
        ' The dialog receives connection details and the organization so it can load choices.
        ' GUID_NULLO as the result means no type was chosen, and the method then exits.
        SIDTipoPostazione = frm350.ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione)
        frm350.Dispose()

        'Verifica il risultato
        If SIDTipoPostazione = GUID_NULLO Then Exit Sub


        'Ora è facile, perchè, sempre che il datamodel sia completo,
        'basta fare join fra i dati dell'hardware e quelli delle postazioni
        'Con la eccezione delle postazioni senza login

        'Il from dei dati principali
        De &= " from ModelliHardwareAccessori"
        ' Same joins as in the 302 variant, kept in their own string so the receiver can assemble
        ' the statement itself.
        Dove &= " inner join Hardware"
        Dove &= "   on ModelliHardwareAccessori.SIDOrganizzazione = Hardware.SIDOrganizzazione"
        Dove &= "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = Hardware.SIDTipoHardware"
        Dove &= "   and ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio = Hardware.SIDProduttoreHardware"
        Dove &= "   and ModelliHardwareAccessori.SIDModelloHardwareAccessorio = Hardware.SIDModelloHardware"
        Dove &= " inner join Organizzazioni"
        Dove &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        Dove &= " inner join Postazioni"
        Dove &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        Dove &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        'Il where in base al tipo di nodo
        Select Case TipoNodo
            ' As in the 302 variant, a non-null SIDHardware triggers RecuperaModelloHardware, and
            ' a False result aborts before any event. The organization used comes from the
            ' variable read before the dialog.
            Case TipoNodoAlberoStruttura.ModelloHardware
                Dim SIDHardware As Guid = TN.Tag.SIDHardware
                Dim SIDTipoHardware As Guid = TN.Tag.SIDTipoHardware
                Dim SIDProduttoreHardware As Guid = TN.Tag.SIDProduttoreHardware
                Dim SIDModelloHardware As Guid = TN.Tag.SIDModelloHardware
                'Su modello hardware
                'Recupara il modello dell'hardware
                If SIDHardware <> FunzioniRentador.GUID_NULLO AndAlso RecuperaModelloHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware,
                                           SIDTipoHardware,
                                           SIDProduttoreHardware,
                                           SIDModelloHardware) = False Then Exit Sub

                ' The last condition filters on the chosen workstation type instead of a container
                ' number. The other conditions again select accessories whose master is the chosen
                ' model.
                Where = " where ModelliHardwareAccessori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and ModelliHardwareAccessori.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                Where &= "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                Where &= "   and ModelliHardwareAccessori.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                Where &= "   and Postazioni.SIDTipoPostazione = '" & SIDTipoPostazione.ToString & "'"
                'Composizione del titolo
                Titolo = My.Resources.Elenco_accessori_per & " " & TN.Text
                ' De, Dove and Where are sent separately together with UsaSoloTabellaHardware. No
                ' count query is built here.
                RaiseEvent RichiestaQueryHardware350(VersioneDataBase, NomeServer, NomeDataBase,
                                                     ConnectionTimeOut_internal,
                                                     UsaSoloTabellaHardware,
                                                     De, Dove, Where,
                                                     Titolo)
            ' The model comes directly from the tag with no lookup call, and a different title
            ' resource is used.
            Case TipoNodoAlberoStruttura.ModelloCPUHardware
                Dim SIDTipoHardware As Guid = TN.Tag.SIDTipoHardware
                Dim SIDProduttoreHardware As Guid = TN.Tag.SIDProduttoreHardware
                Dim SIDModelloHardware As Guid = TN.Tag.SIDModelloHardware
                'Su modello hardware

                Where = " where ModelliHardwareAccessori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and ModelliHardwareAccessori.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                Where &= "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                Where &= "   and ModelliHardwareAccessori.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                Where &= "   and Postazioni.SIDTipoPostazione = '" & SIDTipoPostazione.ToString & "'"
                'Composizione del titolo
                Titolo = My.Resources.Elenco_accessori_per_modello_hardware & " " & TN.Text
                RaiseEvent RichiestaQueryHardware350(VersioneDataBase, NomeServer, NomeDataBase,
                                                     ConnectionTimeOut_internal,
                                                     UsaSoloTabellaHardware,
                                                     De, Dove, Where,
                                                     Titolo)
            ' Reads the *Master tag properties into the same variables, so the where text has the
            ' same shape as in the other two branches.
            Case TipoNodoAlberoStruttura.ModelloHardwareMaster
                'Su modello hardware
                Dim SIDTipoHardware As Guid = TN.Tag.SIDTipoHardwareMaster
                Dim SIDProduttoreHardware As Guid = TN.Tag.SIDProduttoreHardwareMaster
                Dim SIDModelloHardware As Guid = TN.Tag.SIDModelloHardwareMaster
                Where = " where ModelliHardwareAccessori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Where &= "   and ModelliHardwareAccessori.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                Where &= "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                Where &= "   and ModelliHardwareAccessori.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                Where &= "   and Postazioni.SIDTipoPostazione = '" & SIDTipoPostazione.ToString & "'"
                'Composizione del titolo
                Titolo = My.Resources.Elenco_accessori_per_modello_hardware & " " & TN.Text
                ' Raised only for this node kind. Any other kind leaves the Select Case without
                ' raising an event.
                RaiseEvent RichiestaQueryHardware350(VersioneDataBase, NomeServer, NomeDataBase,
                                                     ConnectionTimeOut_internal,
                                                     UsaSoloTabellaHardware,
                                                     De, Dove, Where,
                                                     Titolo)
        End Select
    End Sub


End Class
