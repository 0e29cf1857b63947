Imports LanleRix.StoredProcedures

Imports System.Data.SqlClient

Imports LanleRix.ImageControls

Partial Public Class Asset
    Inherits UserControl

#Region " Private methods. "

    ''' <summary>
    ''' Lists the hardware kept in workstations of one container type, scoped by the node selected
    ''' in Albero. It builds a count query and a data query with the same FROM, JOIN and WHERE text
    ''' and raises RichiestaQueryHardware250 with both. Nothing here runs SQL; the event handler
    ''' runs it. If the dialog returns -1, or the node type has no case below, no event is raised.
    ''' </summary>
    Private Sub EnumeraOggettiHardwareInPostazioniDiTipoSpecifico302()

        ' Holds the container type returned by the dialog. -1 means no type was chosen. Any other
        ' value is written into the WHERE clause as a number.
        Dim Contenitore As Integer = 0

        Dim NomeServer, NomeDatabase As String

        NomeServer = ""
        NomeDatabase = ""

        Dim NodoSelezionato As TreeNode
        Dim SIDOrganizzazione As Guid
        Dim TipoNodo As TipoNodoAlberoStruttura

        TipoNodo = CType(0, TipoNodoAlberoStruttura)

        Dim VersioneDB As Version

        Dim SelectComune1 As String = ""
        Dim SelectContaRecord As String = ""
        Dim FromComune As String = ""
        Dim FromContaRecord As String = ""
        Dim JoinComune As String = ""
        Dim WhereComune As String = ""
        Dim WhereSpecifico As String = ""
        Dim OrderBy As String = ""

        ' A new dialog instance is made on each call. It is shown only after the node's data has
        ' been read, so the values used below are the ones of the node selected before the dialog
        ' opened.
        Dim FormScegliContenitore As FormScegliTipoPostazione301

        FormScegliContenitore = New FormScegliTipoPostazione301

        ' A node must be selected, and its Tag must expose the members read below. Tag is read
        ' late-bound, so a missing member fails only at run time. Each case also reads its own
        ' extra members from the same Tag.
        NodoSelezionato = Me.Albero.SelectedNode

        ' Imposta la versione del database interrogato.
        VersioneDB = CType(NodoSelezionato.Tag.VersioneDataBase, Version)

        ' The late-bound value is converted to the enum. It must hold a TipoNodoAlberoStruttura
        ' value or a number of its underlying type, or the conversion throws.
        TipoNodo = CType(NodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)

        ' Server and database come from the node, not from the control. Two nodes can therefore
        ' point at different databases, and the event carries both names so the handler knows
        ' where to run the query.
        NomeServer = CType(NodoSelezionato.Tag.NomeServer, String)
        NomeDatabase = CType(NodoSelezionato.Tag.NomeDataBase, String)

        ' Every case filters on this organization first. No query built here spans more than the
        ' organization of the selected node.
        SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione

        ' The count query gets the same FROM, JOIN and WHERE as the data query but never the ORDER
        ' BY. SQL Server rejects ORDER BY on a column that is neither aggregated nor grouped when
        ' the select list is just count(*). The two queries stay consistent only while the two
        ' concatenations in each case use the same pieces.
        SelectContaRecord = "Select count(*) as NumeroRecord"

        ' This FROM text is the one appended to both queries in every case. Like every fragment
        ' here, it starts with a space because the pieces are joined with no separator. Without
        ' the space, "NumeroRecord" and "from" would run together.
        FromContaRecord = " from Hardware"

        ' Visualizza il form modale di ricerca.
        Contenitore = FormScegliContenitore.ShowDialogConDati
        FormScegliContenitore.Dispose()

        ' Only a chosen container type builds and raises the queries. On -1 the method ends
        ' without raising anything.
        If Contenitore <> -1 Then

            ' Crea la stringa SQL di select che recupera i dati.

            SelectComune1 = "Select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
            ' The column list is assembled in fixed order from fragments. Each fragment ends with
            ' a comma except the last, and each starts with a space, so the joined text stays one
            ' valid select list. Adding a column means keeping both the comma and the leading
            ' space.
            SelectComune1 &= " Postazioni.SIDArea, Postazioni.SIDSito,"
            SelectComune1 &= " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
            SelectComune1 &= " Hardware.SIDPostazione, Hardware.SIDHardware,"
            SelectComune1 &= " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
            SelectComune1 &= " Hardware.EreditaProprietarioDaPostazione, Hardware.EreditaCentriCostoDaProprietario, Hardware.SIDPostazioneProprietario,"
            SelectComune1 &= " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
            SelectComune1 &= " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
            SelectComune1 &= " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
            SelectComune1 &= " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
            SelectComune1 &= " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "

            SelectComune1 &= " Hardware.DataUltimoAggiornamentoAutomatico, "

            SelectComune1 &= " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
            SelectComune1 &= " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
            SelectComune1 &= " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
            SelectComune1 &= " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
            SelectComune1 &= " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
            SelectComune1 &= " Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU,"
            SelectComune1 &= " Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
            SelectComune1 &= " Hardware.Matricola, Hardware.SerialNumber,"
            SelectComune1 &= " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
            ' suser_sname turns the stored login SID into a login name. It returns NULL when the
            ' SID is not known to the server. This column and the one for SIDOperatoreCreazione
            ' have no alias, so they come back with no column name.
            SelectComune1 &= " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"

            ' dbo.FNWarrantyExpiration is called once per returned row with the organization and
            ' hardware keys, and its result is named DataScadenzaGaranzia.
            SelectComune1 &= " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"

            SelectComune1 &= " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
            SelectComune1 &= " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
            SelectComune1 &= " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"
            SelectComune1 &= " Hardware.IMEI, Hardware.PUK, Hardware.MSISDN,"
            SelectComune1 &= " Hardware.SIDFlag1Hardware, Hardware.NoteFlag1Hardware,"
            SelectComune1 &= " Hardware.SIDFlag2Hardware, Hardware.NoteFlag2Hardware,"
            SelectComune1 &= " Hardware.SIDFlag3Hardware, Hardware.NoteFlag3Hardware,"
            ' This last column has no trailing comma, because the FROM text is appended right
            ' after it. Postazioni.Contenitore is selected as well as filtered, so every row shows
            ' the chosen type.
            SelectComune1 &= " Postazioni.Contenitore"

            ' Crea la parte di stringa SQL WhereSpecifico.

            WhereSpecifico = " Postazioni.Contenitore = " + Contenitore.ToString

            ' Crea la parte di stringa SQL FromComune. 
            FromComune = " from Hardware"

            ' Crea la parte di stringa SQL WhereComune che filtra i record degli oggetti hardware
            ' relativamente all'organizzazione o group di organizzazioni indicato. E' comune a tutte 
            ' le istruzioni select di questa evocazione.

            Select Case TipoNodo

                ' Incoming containers: the place filter is a fixed room,
                ' FunzioniRentador.GUID_ROOM_INGRESSO, not a value taken from the node. Only the
                ' organization comes from the node.
                Case TipoNodoAlberoStruttura.ContenitoriInIngresso

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    ' Postazioni is joined on both organization and workstation keys. The inner
                    ' join drops hardware with no matching workstation, which is why only hardware
                    ' kept in a workstation is listed. The container filter needs this join too.
                    ' Organizzazioni is inner-joined for the description used in the select list
                    ' and the ORDER BY.
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    ' Guid.ToString gives the 36-character hyphenated form, such as
                    ' xxxxxxxx-xxxx-xxxx-xxxx-xxxxxxxxxxxx, quoted here as a string literal. The
                    ' column comparison relies on the server converting that literal.
                    WhereComune &= "   and Postazioni.SIDRoom = '" + FunzioniRentador.GUID_ROOM_INGRESSO.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    ' The same FROM, JOIN and WHERE as the count query, plus ORDER BY. With
                    ' Contenitore 3 the text ends "where Hardware.SIDOrganizzazione = '…'   and
                    ' Postazioni.SIDRoom = '…'   and  Postazioni.Contenitore = 3 order by
                    ' Organizzazioni.DescrizioneOrganizzazione". The repeated spaces do not change
                    ' the statement.
                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    ' This is the only case whose description has no node text appended; the
                    ' resource string alone describes the list.
                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_postazioni_di_tipo_contenitore_in_ingresso

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Support group: three values are read from the Tag, but only SIDGruppoSupporto
                ' and the organization filter the rows.
                Case TipoNodoAlberoStruttura.GruppoDiSupporto

                    ' Recupera il SIDTipoGruppoSupporto1, il SIDTipoGruppoSupporto2 e il SIDGruppoSupporto
                    ' del nodo selezionato nell'albero.
                    Dim SIDTipoGruppoSupporto1 As Guid = NodoSelezionato.Tag.SIDTipoGruppoSupporto1
                    Dim SIDTipoGruppoSupporto2 As Guid = NodoSelezionato.Tag.SIDTipoGruppoSupporto2
                    Dim SIDGruppoSupporto As Guid = NodoSelezionato.Tag.SIDGruppoSupporto

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    ' The group is compared on Hardware, not on Postazioni, so the group assigned
                    ' to the hardware item itself decides the match.
                    WhereComune &= "   and Hardware.SIDGruppoSupporto = '" + SIDGruppoSupporto.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    ' The description is the resource text, one space and the node's text. For a
                    ' node shown as "Service desk" it reads "<resource text> Service desk".
                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_gruppo_di_supporto + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Organization: the only place filters are the organization and the container
                ' type. This is the widest scope of all cases.
                Case TipoNodoAlberoStruttura.Organizzazione, TipoNodoAlberoStruttura.Organizzazione250

                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_organizzazione + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Area: places are filtered through Postazioni, so the area of the workstation
                ' decides, not any value stored on the hardware row.
                Case TipoNodoAlberoStruttura.Area

                    ' Recupera il SIDArea del nodo selezionato nell'albero.
                    Dim SIDArea As Guid = NodoSelezionato.Tag.SIDArea

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    ' Area, site, building, floor and room filters all use Postazioni columns and
                    ' compare one key each, with no parent keys added. A match relies on the place
                    ' key alone together with the organization.
                    WhereComune &= "   and Postazioni.SIDArea = '" + SIDArea.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_area + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Site: filtered on Postazioni.SIDSito.
                Case TipoNodoAlberoStruttura.Sito

                    ' Recupera il SIDSito del nodo selezionato nell'albero.
                    Dim SIDSito As Guid = NodoSelezionato.Tag.SIDSito

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    WhereComune &= "   and Postazioni.SIDSito = '" + SIDSito.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_sito + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Building: filtered on Postazioni.SIDBuilding.
                Case TipoNodoAlberoStruttura.Edificio

                    ' Recupera il SIDBuilding del nodo selezionato nell'albero.
                    Dim SIDBuilding As Guid = NodoSelezionato.Tag.SIDBuilding

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    WhereComune &= "   and Postazioni.SIDBuilding = '" + SIDBuilding.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_building + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Floor: filtered on Postazioni.SIDPiano.
                Case TipoNodoAlberoStruttura.Piano

                    ' Recupera il SIDPiano del nodo selezionato nell'albero.
                    Dim SIDPiano As Guid = NodoSelezionato.Tag.SIDPiano

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.        
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    WhereComune &= "   and Postazioni.SIDPiano = '" + SIDPiano.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_piano + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Room: filtered on Postazioni.SIDRoom. This uses the same column as the
                ' incoming-containers case, but with the room taken from the node.
                Case TipoNodoAlberoStruttura.Stanza

                    ' Recupera il SIDRoom del nodo selezionato nell'albero.
                    Dim SIDRoom As Guid = NodoSelezionato.Tag.SIDRoom

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.        
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    WhereComune &= "   and Postazioni.SIDRoom = '" + SIDRoom.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_room + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Supplier: filtered on the hardware's own SIDFornitore, not on the workstation.
                Case TipoNodoAlberoStruttura.Fornitore

                    ' Recupera il SIDFornitore del nodo selezionato nell'albero.
                    Dim SIDFornitore As Guid = NodoSelezionato.Tag.SIDFornitore

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    WhereComune &= "   and Hardware.SIDFornitore = '" + SIDFornitore.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_fornitore + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Hardware type: filtered on Hardware.SIDTipoHardware alone.
                Case TipoNodoAlberoStruttura.TipoHardware

                    ' Recupera il SIDTipoHardware del nodo selezionato nell'albero.
                    Dim SIDTipoHardware As Guid = NodoSelezionato.Tag.SIDTipoHardware

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    WhereComune &= "   and Hardware.SIDTipoHardware = '" + SIDTipoHardware.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_tipo_hardware + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Producer: the type key is compared too, so a producer node lists only the items
                ' of that producer under the node's hardware type.
                Case TipoNodoAlberoStruttura.ProduttoreHardware

                    ' Recupera il SIDTipoHardware del nodo selezionato nell'albero.
                    Dim SIDTipoHardware As Guid = NodoSelezionato.Tag.SIDTipoHardware

                    ' Recupera il SIDProduttoreHardware del nodo selezionato nell'albero.
                    Dim SIDProduttoreHardware As Guid = NodoSelezionato.Tag.SIDProduttoreHardware

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    ' The type and producer conditions are joined with "and". An item matches only
                    ' when both keys equal the node's values.
                    WhereComune &= "   and Hardware.SIDTipoHardware = '" + SIDTipoHardware.ToString + "'"
                    WhereComune &= "   and Hardware.SIDProduttoreHardware = '" + SIDProduttoreHardware.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_produttore + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Model: type, producer and model keys are all compared, following the node's path
                ' in the tree.
                Case TipoNodoAlberoStruttura.ModelloHardware

                    ' Recupera il SIDTipoHardware del nodo selezionato nell'albero.
                    Dim SIDTipoHardware As Guid = NodoSelezionato.Tag.SIDTipoHardware

                    ' Recupera il SIDProduttoreHardware del nodo selezionato nell'albero.
                    Dim SIDProduttoreHardware As Guid = NodoSelezionato.Tag.SIDProduttoreHardware

                    ' Recupera il SIDModelloHardware del nodo selezionato nell'albero.
                    Dim SIDModelloHardware As Guid = NodoSelezionato.Tag.SIDModelloHardware

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    WhereComune &= "   and Hardware.SIDTipoHardware = '" + SIDTipoHardware.ToString + "'"
                    WhereComune &= "   and Hardware.SIDProduttoreHardware = '" + SIDProduttoreHardware.ToString + "'"
                    WhereComune &= "   and Hardware.SIDModelloHardware = '" + SIDModelloHardware.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_modello + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Accessory nodes: the accessory type, producer and model keys from the Tag are
                ' compared with the same Hardware columns the plain model case uses. The
                ' description reuses the model resource text.
                Case TipoNodoAlberoStruttura.TipoHardwareAccessorio

                    ' Recupera il SIDTipoHardwareAccessorio del nodo selezionato nell'albero.
                    Dim SIDTipoHardwareAccessorio As Guid = NodoSelezionato.Tag.SIDTipoHardwareAccessorio

                    ' Recupera il SIDProduttoreHardwareAccessorio del nodo selezionato nell'albero.
                    Dim SIDProduttoreHardwareAccessorio As Guid = NodoSelezionato.Tag.SIDProduttoreHardwareAccessorio

                    ' Recupera il SIDModelloHardwareAccessorio del nodo selezionato nell'albero.
                    Dim SIDModelloHardwareAccessorio As Guid = NodoSelezionato.Tag.SIDModelloHardwareAccessorio

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    ' The columns on the left are Hardware.SIDTipoHardware, SIDProduttoreHardware
                    ' and SIDModelloHardware. Only the Tag members on the right differ from the
                    ' model case.
                    WhereComune &= "   and Hardware.SIDTipoHardware = '" + SIDTipoHardwareAccessorio.ToString + "'"
                    WhereComune &= "   and Hardware.SIDProduttoreHardware = '" + SIDProduttoreHardwareAccessorio.ToString + "'"
                    WhereComune &= "   and Hardware.SIDModelloHardware = '" + SIDModelloHardwareAccessorio.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_modello + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Master nodes: the master type, producer and model keys from the Tag are compared
                ' with the same three Hardware columns. The description again reuses the model
                ' resource text.
                Case TipoNodoAlberoStruttura.TipoHardwareMaster

                    ' Recupera il SIDTipoHardwareMaster del nodo selezionato nell'albero.
                    Dim SIDTipoHardwareMaster As Guid = NodoSelezionato.Tag.SIDTipoHardwareMaster

                    ' Recupera il SIDProduttoreHardwareMaster del nodo selezionato nell'albero.
                    Dim SIDProduttoreHardwareMaster As Guid = NodoSelezionato.Tag.SIDProduttoreHardwareMaster

                    ' Recupera il SIDModelloHardwareMaster del nodo selezionato nell'albero.
                    Dim SIDModelloHardwareMaster As Guid = NodoSelezionato.Tag.SIDModelloHardwareMaster

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    WhereComune &= "   and Hardware.SIDTipoHardware = '" + SIDTipoHardwareMaster.ToString + "'"
                    WhereComune &= "   and Hardware.SIDProduttoreHardware = '" + SIDProduttoreHardwareMaster.ToString + "'"
                    WhereComune &= "   and Hardware.SIDModelloHardware = '" + SIDModelloHardwareMaster.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_modello + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' First-level cost centre: filtered on Hardware.SIDCentroCosto. Items under any
                ' second or third level of that centre match as well, as long as their first-level
                ' key equals it.
                Case TipoNodoAlberoStruttura.CentroDiCostoDiPrimoLivello

                    ' Recupera il SIDCentroCosto del nodo selezionato nell'albero.
                    Dim SIDCentroCosto As Guid = NodoSelezionato.Tag.SIDCentroCosto

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    WhereComune &= "   and Hardware.SIDCentroCosto = '" + SIDCentroCosto.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_primo_livello + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Second-level cost centre: the first-level key is compared too, so the sub-centre
                ' matches only under the parent shown in the tree.
                Case TipoNodoAlberoStruttura.CentroDiCostoDiSecondoLivello

                    ' Recupera il SIDCentroCosto del nodo selezionato nell'albero.
                    Dim SIDCentroCosto As Guid = NodoSelezionato.Tag.SIDCentroCosto

                    ' Recupera il SIDCentroSubCosto del nodo selezionato nell'albero.
                    Dim SIDCentroSubCosto As Guid = NodoSelezionato.Tag.SIDCentroSubCosto

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    WhereComune &= "   and Hardware.SIDCentroCosto = '" + SIDCentroCosto.ToString + "'"
                    WhereComune &= "   and Hardware.SIDCentroSubCosto = '" + SIDCentroSubCosto.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_secondo_livello + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Third-level cost centre: all three keys are compared, from the first level down.
                Case TipoNodoAlberoStruttura.CentroDiCostoDiTerzoLivello

                    ' Recupera il SIDCentroCosto del nodo selezionato nell'albero.
                    Dim SIDCentroCosto As Guid = NodoSelezionato.Tag.SIDCentroCosto

                    ' Recupera il SIDCentroSubCosto del nodo selezionato nell'albero.
                    Dim SIDCentroSubCosto As Guid = NodoSelezionato.Tag.SIDCentroSubCosto

                    ' Recupera il SIDCentroSubSubCosto del nodo selezionato nell'albero.
                    Dim SIDCentroSubSubCosto As Guid = NodoSelezionato.Tag.SIDCentroSubSubCosto

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    WhereComune &= "   and Hardware.SIDCentroCosto = '" + SIDCentroCosto.ToString + "'"
                    WhereComune &= "   and Hardware.SIDCentroSubCosto = '" + SIDCentroSubCosto.ToString + "'"
                    WhereComune &= "   and Hardware.SIDCentroSubSubCosto = '" + SIDCentroSubSubCosto.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_terzo_livello + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Contract: filtered on Hardware.SIDContratto.
                Case TipoNodoAlberoStruttura.Contratto

                    ' Recupera il SIDContratto del nodo selezionato nell'albero.
                    Dim SIDContratto As Guid = NodoSelezionato.Tag.SIDContratto

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    WhereComune &= "   and Hardware.SIDContratto = '" + SIDContratto.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_contratto + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Coverage type: the contract key is compared together with the coverage key. The
                ' same coverage under a different contract does not match.
                Case TipoNodoAlberoStruttura.TipoCopertura

                    ' Recupera il SIDContratto e il SIDCopertura del nodo selezionato nell'albero.
                    Dim SIDContratto As Guid = NodoSelezionato.Tag.SIDContratto
                    Dim SIDCopertura As Guid = NodoSelezionato.Tag.SIDCopertura

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    WhereComune &= "   and Hardware.SIDContratto = '" + SIDContratto.ToString + "'"
                    WhereComune &= "   and Hardware.SIDCopertura = '" + SIDCopertura.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_tipo_copertura + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Priority type: the contract key is compared together with the priority key, as
                ' in the coverage case.
                Case TipoNodoAlberoStruttura.TipoPriorita

                    ' Recupera il SIDContratto e il SIDPriorità del nodo selezionato nell'albero.
                    Dim SIDContratto As Guid = NodoSelezionato.Tag.SIDContratto
                    ' The Tag member and the SQL column are spelled SIDPriorità with the accented
                    ' letter; the local variable is not. The Tag member and the column name must
                    ' match the accented spelling.
                    Dim SIDPriorita As Guid = NodoSelezionato.Tag.SIDPriorità

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    WhereComune &= "   and Hardware.SIDContratto = '" + SIDContratto.ToString + "'"
                    ' The column name carries the accented letter inside the SQL text. The
                    ' statement must reach the server as Unicode for the name to resolve.
                    WhereComune &= "   and Hardware.SIDPriorità = '" + SIDPriorita.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_tipo_priorità + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' First-level support group type: filtered on Hardware.SIDTipoGruppoSupporto1
                ' alone.
                Case TipoNodoAlberoStruttura.TipoGruppoDiSupporto1

                    ' Recupera il SIDTipoGruppoSupporto1 del nodo selezionato nell'albero.
                    Dim SIDTipoGruppoSupporto1 As Guid = NodoSelezionato.Tag.SIDTipoGruppoSupporto1

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    WhereComune &= "   and Hardware.SIDTipoGruppoSupporto1 = '" + SIDTipoGruppoSupporto1.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_tipo_di_gruppo_di_supporto_di_primo_livello + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Second-level support group type: the first-level type is compared too, so the
                ' node matches only under its parent.
                Case TipoNodoAlberoStruttura.TipoGruppoDiSupporto2

                    ' Recupera il SIDTipoGruppoSupporto1 e il SIDTipoGruppoSupporto2 del nodo selezionato
                    ' nell'albero.
                    Dim SIDTipoGruppoSupporto1 As Guid = NodoSelezionato.Tag.SIDTipoGruppoSupporto1
                    Dim SIDTipoGruppoSupporto2 As Guid = NodoSelezionato.Tag.SIDTipoGruppoSupporto2

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    WhereComune &= "   and Hardware.SIDTipoGruppoSupporto1 = '" + SIDTipoGruppoSupporto1.ToString + "'"
                    WhereComune &= "   and Hardware.SIDTipoGruppoSupporto2 = '" + SIDTipoGruppoSupporto2.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_tipo_di_gruppo_di_supporto_di_secondo_livello + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Flag 1: filtered on Hardware.SIDFlag1Hardware. The three flag cases differ only
                ' in the column and Tag member, and share one resource text.
                Case TipoNodoAlberoStruttura.Flag1

                    ' Recupera il SIDFlag1Hardware del nodo selezionato nell'albero.
                    Dim SIDFlag1Hardware As Guid = NodoSelezionato.Tag.SIDFlag1Hardware

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    WhereComune &= "   and Hardware.SIDFlag1Hardware = '" + SIDFlag1Hardware.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_flag + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Flag 2: filtered on Hardware.SIDFlag2Hardware.
                Case TipoNodoAlberoStruttura.Flag2

                    ' Recupera il SIDFlag2Hardware del nodo selezionato nell'albero.
                    Dim SIDFlag2Hardware As Guid = NodoSelezionato.Tag.SIDFlag2Hardware

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    WhereComune &= "   and Hardware.SIDFlag2Hardware = '" + SIDFlag2Hardware.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_flag + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Flag 3: filtered on Hardware.SIDFlag3Hardware.
                Case TipoNodoAlberoStruttura.Flag3

                    ' Recupera il SIDFlag3Hardware del nodo selezionato nell'albero.
                    Dim SIDFlag3Hardware As Guid = NodoSelezionato.Tag.SIDFlag3Hardware

                    ' Crea la stringa SQL di join che recupera i dati descrittivi.
                    JoinComune = " inner join Organizzazioni"
                    JoinComune &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    JoinComune &= " inner join Postazioni"
                    JoinComune &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    JoinComune &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Crea la parte di stringa SQL WhereComune che filtra i record.
                    WhereComune = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
                    WhereComune &= "   and Hardware.SIDFlag3Hardware = '" + SIDFlag3Hardware.ToString + "'"

                    ' fine Crea la parte di stringa SQL WhereComune.

                    WhereComune &= "   and " + WhereSpecifico

                    ' fine Crea la parte di stringa SQL WhereSpecifico.

                    ' Crea la parte di stringa SQL OrderBy. E' comune a tutte le istruzioni select.
                    OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    SelectContaRecord += FromContaRecord + JoinComune + WhereComune

                    SelectComune1 += FromContaRecord + JoinComune + WhereComune + OrderBy

                    Dim AttivitaHardware As String = My.Resources.Elenco_oggetti_hardware_per_flag + " " + NodoSelezionato.Text

                    ' Crea la stringa SQL contenente l'istruzione select completa, e la fa eseguire.
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDatabase, Me.ConnectionTimeOut_internal, SelectContaRecord, SelectComune1, AttivitaHardware)

                ' Any other node type builds nothing and raises nothing, even though a container
                ' type was chosen in the dialog.
                Case Else

            End Select

        End If

    End Sub

#End Region

End Class
