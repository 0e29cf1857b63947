' Turns the structure-tree node selected in Albero into a pair of SQL texts over the Hardware
' table: a count and a full listing, both limited to workstations whose Contenitore equals a code
' the user picks in a modal dialog. Control runs straight through one method. Node data is read
' from the late-bound Tag, the dialog supplies the container code, and the shared column list and
' container condition are prepared. A Select Case on the node kind then adds the joins, the where
' clause and the order by before raising RichiestaQueryHardware250. Nothing runs against the
' database here; the server, database, ConnectionTimeOut_internal value, both texts and a caption
' are all handed to the event's handler.
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports LanleRixCon.MetodiRemoti
Imports DormeNix.RemoteMethods
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports Microsoft.Win32


Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl


#Region "Variabili a livello maschera"
#End Region 'Variabili a livello maschera

#Region "Routine specifiche della maschera"

    ''' <summary>
    ''' Asks the user for a workstation container kind. It then builds two queries over the
    ''' hardware in workstations of that kind, narrowed to the node selected in Albero: a count
    ''' query and a listing query. Both are raised to the host through
    ''' RichiestaQueryHardware250. Each branch of the Select Case runs once per call, so every
    ''' += below appends its text a single time.
    ''' </summary>
    Private Sub EnumeraOggettiHardwareInPostazioniDiTipoSpecifico301()

        ' Despite its name, this holds the container code returned by the dialog, not a number of
        ' records; it is the value tested against -1 and written into Filtro.
        Dim NumeroRecord As Integer = 0
        ' Server and database names are copied from the node's Tag and forwarded to the event
        ' unchanged; this method never opens a connection with them.
        Dim NomeServer As String = ""
        Dim NomeDataBase As String = ""
        ' Replaced from the Tag before any use; its string form becomes the first condition of
        ' every where clause built below.
        Dim SIDOrganizzazione As New System.Guid
        ' The node is captured once, so every later Tag read and the caption appended to
        ' DescrizioneQuery refer to this same node, whatever Albero.SelectedNode points to by the
        ' time the dialog closes.
        Dim NodoSelezionato As TreeNode
        ' Chooses the branch of the Select Case; the initial value is replaced from the Tag before
        ' it is ever compared.
        Dim TipoNodo As TipoNodoAlberoStruttura = Nothing
        ' Read from the Tag and passed as the first event argument; this method makes no
        ' comparison with it.
        Dim VersionedatabaseMinimaRichiesta As System.Version

        ' Listing query: the column list comes first, then the from, join, where and order by
        ' fragments are appended in that order.
        Dim Query As String = ""
        ' Count query: starts as the count prefix and receives the same from, join and where
        ' fragments as the listing.
        Dim Query_1 As String = ""
        ' Order by fragment; it goes only into the listing query.
        Dim Query_2 As String = ""
        ' From fragment shared by both queries.
        Dim Query_3 As String = ""
        ' Join fragment; every branch assigns the same text to it.
        Dim Query_4 As String = ""
        ' Where fragment, the only part whose conditions differ from branch to branch.
        Dim Query_5 As String = ""
        ' Container condition, appended as the last where condition in every branch.
        Dim Filtro As String = ""
        ' Caption sent with the queries: a resource text, a space and the node caption, except in
        ' the incoming-container branch, which sends the resource text alone.
        Dim DescrizioneQuery As String = ""
        ' Modal dialog that supplies the container code; it is disposed as soon as its return
        ' value has been read.
        Dim FormSceltaContenitore As New FormScegliTipoPostazione301

        ' The node is taken from the tree rather than passed in, so the method always works on
        ' whatever node is selected at the moment it is called.
        NodoSelezionato = Albero.SelectedNode

        ' Tag is read late-bound, so each property name is resolved at run time. A node whose
        ' Tag lacks the property a case reads fails at that line, not at compile time. A
        ' selected node is required; with none, this line throws before the dialog appears.
        VersionedatabaseMinimaRichiesta = NodoSelezionato.Tag.VersioneDataBase
        ' The node kind read here picks the branch; each branch then reads further properties from
        ' this same Tag object.
        TipoNodo = NodoSelezionato.Tag.TipoNodo
        ' Because server and database come from the node, the target database follows the selected
        ' node rather than any fixed setting of the control.
        NomeServer = NodoSelezionato.Tag.NomeServer
        NomeDataBase = NodoSelezionato.Tag.NomeDataBase
        ' This organization id is used by every branch, including those whose node is a supplier,
        ' type, contract, support group or flag rather than an organization.
        SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione


        ' The count comes back in a column named NumeroRecord. Each case appends the from,
        ' join and where text to it, but never the order by.
        Query_1 = "Select count(*) as NumeroRecord"
        ' The from clause names Hardware alone; Organizzazioni and Postazioni enter only through
        ' the join fragment that each branch builds.
        Query_3 = " from Hardware"

        ' The returned value is the container code compared with Postazioni.Contenitore below.
        ' A return of -1 ends the method without raising any request.
        NumeroRecord = FormSceltaContenitore.ShowDialogConDati
        ' Disposed right after its return value is stored; nothing later touches the dialog, and
        ' the chosen code lives on only in NumeroRecord.
        FormSceltaContenitore.Dispose()


        ' Only -1 counts as a cancel. Any other value, including 0 or another negative number,
        ' goes on to build the queries; a return of -3, for example, yields the condition
        ' Postazioni.Contenitore = -3.
        If NumeroRecord <> -1 Then

            ' The column list is built once, before the branch is chosen, so every node kind
            ' returns the same 62 columns in the same order, and a reader may depend on those
            ' positions.
            Query = "Select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
            ' The five location columns come from the joined Postazioni row; each is the column
            ' its location branch filters on, so those rows show the value they were selected by.
            Query += " Postazioni.SIDArea, Postazioni.SIDSito,"
            Query += " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
            ' This is the hardware's own SIDPostazione; the join condition makes it equal to the
            ' workstation's id in every row returned.
            Query += " Hardware.SIDPostazione, Hardware.SIDHardware,"
            ' These are the Hardware columns compared by the type, producer, model, accessory
            ' model and master model branches, and the listing returns them as columns ten to
            ' twelve.
            Query += " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
            ' The three cost centre levels; the cost centre branches compare one, two or three of
            ' these, depending on the level of the selected node.
            Query += " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
            ' Contract, priority and coverage columns. Priority and coverage are selected in that
            ' order, the reverse of the order in which the coverage branch's where clause tests
            ' contract then coverage.
            Query += " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
            ' Supplier and support group ids, the 19th and 20th columns, which the supplier and
            ' support group branches compare.
            Query += " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
            ' Delivery note fields and the warranty start date are read as stored; the warranty
            ' expiry further down is computed per row by a database function instead.
            Query += " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
            Query += " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
            Query += " Hardware.DataUltimoAggiornamentoAutomatico, "
            Query += " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
            ' Login, user and domain values come straight from the Hardware row; no join to any
            ' user table is made for them.
            Query += " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
            Query += " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
            Query += " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
            Query += " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
            ' The CPU and network address columns are returned as stored, with no conversion or
            ' formatting applied in the query text.
            Query += " Hardware.NumeroCPU, Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
            Query += " Hardware.Matricola, Hardware.SerialNumber,"
            Query += " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
            ' suser_sname turns the stored login SID into a login name. This column and the
            ' one built from SIDOperatoreCreazione have no alias, so they come back unnamed
            ' and can only be read by position. Adding or moving columns ahead of them shifts
            ' those positions.
            Query += " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
            ' The scalar function result is aliased DataScadenzaGaranzia so it can be read by
            ' name, unlike the two suser_sname columns.
            Query += " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"
            ' The Rilevata and Rilevato columns are separate from the Matricola, SerialNumber and
            ' UUID selected earlier; both sets are returned in every row.
            Query += " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
            ' Counting from one, the two unnamed columns are the 51st, built from
            ' SIDOperatoreModifica, and the 58th, built from SIDOperatoreCreazione, of the 62. A
            ' zero-based reader finds them at indexes 50 and 57.
            Query += " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
            ' These are the last columns before Contenitore; a column added after them moves
            ' Contenitore but leaves both unnamed positions unchanged.
            Query += " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"
            ' Contenitore is selected last, so each row shows the container code it was
            ' filtered on.
            Query += " Postazioni.Contenitore"

            ' Filtro is built from an Integer, so it holds only digits and possibly a minus
            ' sign. For example, a return of 2 gives " Postazioni.Contenitore = 2", which
            ' every where clause below ends with.
            Filtro = " Postazioni.Contenitore = " & NumeroRecord.ToString

            ' Every fragment begins with a space because the pieces are joined with no
            ' separator. For example, the column list ending in "Postazioni.Contenitore"
            ' followed by this text reads "Postazioni.Contenitore from Hardware".
            Query_3 = " from Hardware"

            ' Node kinds not listed here raise nothing. The dialog has already been shown by
            ' this point, and the method simply returns.
            Select Case TipoNodo

                ' Twenty-five branches handle 26 node kinds, because this first branch serves two
                ' of them. Both organization kinds produce identical queries whose only conditions
                ' are the organization id and the container code.
                Case TipoNodoAlberoStruttura.Organizzazione, TipoNodoAlberoStruttura.Organizzazione250 ' Organizzazioni

                    ' Organizzazioni is joined to supply DescrizioneOrganizzazione, which the
                    ' column list returns second and the listing is ordered by.
                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    ' The workstation join matches on both organization and workstation id, so
                    ' a hardware row pairs only with a workstation of its own organization.
                    ' Because these are inner joins, hardware with no matching workstation or
                    ' organization row is left out of both the count and the listing.
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    ' The closing parenthesis matches the one opened on the previous line, so both
                    ' conditions form a single on clause for the Postazioni join.
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' Every case starts the where clause with the organization id, so a
                    ' listing never mixes organizations, even for supplier, type or cost
                    ' centre nodes. Guid.ToString gives the 36-character hyphenated hex form,
                    ' so the quoted literal cannot itself contain a quote.
                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' Filtro already starts with a space, so with code 2 the text reads "   and
                    ' Postazioni.Contenitore = 2", with two spaces before the column; SQL Server
                    ' ignores the extra whitespace.
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Query_1 and Query get the same from, join and where text, so the count
                    ' the host receives matches the rows of the listing. In every case, change
                    ' both lines together.
                    Query_1 += Query_3 & Query_4 & Query_5
                    ' Only the listing query gets the order by. Added to the count query, SQL
                    ' Server would reject it, because Organizzazioni.DescrizioneOrganizzazione
                    ' is neither aggregated nor grouped next to count(*).
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    ' The description is the localized resource text, a space, then the
                    ' caption of the selected node.
                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_organizzazione & " " & NodoSelezionato.Text

                    ' Nothing is executed here. The queries go to whatever handler subscribes
                    ' to the event, with the count query before the listing query. With no
                    ' handler, RaiseEvent does nothing.
                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)


                Case TipoNodoAlberoStruttura.Area ' Area


                    ' Tag.SIDArea is late-bound, so converting its value to Guid happens at run
                    ' time; a property that holds something not convertible to Guid throws here.
                    Dim SIDArea As New System.Guid

                    ' Area, site, building, floor and room are read from the workstation, so
                    ' these five cases filter on Postazioni columns. Every other node kind
                    ' filters on Hardware columns.
                    SIDArea = NodoSelezionato.Tag.SIDArea

                    ' The join text is rebuilt in full in every branch and is identical to the
                    ' organization branch, so a change to the joins must be repeated in each
                    ' branch.
                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' Only the area id is added to the organization and container filters; the
                    ' node's site or lower levels play no part here.
                    Query_5 += "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' For an area node and container code 2, Query_1 reads "Select count(*) as
                    ' NumeroRecord from Hardware", then the two inner joins, then a where clause
                    ' with three conditions: the organization id, Postazioni.SIDArea and
                    ' Postazioni.Contenitore = 2.
                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_area & " " & NodoSelezionato.Text

                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)

                Case TipoNodoAlberoStruttura.Sito ' Sito


                    Dim SIDSito As New System.Guid

                    ' The site id is compared with Postazioni.SIDSito, which the listing also
                    ' returns as its fourth column.
                    SIDSito = NodoSelezionato.Tag.SIDSito

                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query_5 += "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_sito & " " & NodoSelezionato.Text

                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)


                Case TipoNodoAlberoStruttura.Building ' Building

                    Dim SIDBuilding As New System.Guid

                    ' A building node compares Postazioni.SIDBuilding alone beside organization
                    ' and container; the area and site above it are not compared.
                    SIDBuilding = NodoSelezionato.Tag.SIDBuilding

                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query_5 += "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_building & " " & NodoSelezionato.Text


                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)

                Case TipoNodoAlberoStruttura.Piano ' Piano

                    Dim SIDPiano As New System.Guid

                    ' The floor id is compared with Postazioni.SIDPiano, returned in the listing
                    ' as its sixth column.
                    SIDPiano = NodoSelezionato.Tag.SIDPiano

                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query_5 += "   and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_piano & " " & NodoSelezionato.Text


                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)


                Case TipoNodoAlberoStruttura.Room ' Room

                    Dim SIDRoom As New System.Guid

                    ' The room id goes to Postazioni.SIDRoom, the same column the
                    ' incoming-container branch fills with a fixed id instead of a value from the
                    ' node.
                    SIDRoom = NodoSelezionato.Tag.SIDRoom

                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query_5 += "   and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_room & " " & NodoSelezionato.Text


                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)

                Case TipoNodoAlberoStruttura.Fornitore ' Fornitore

                    Dim SIDFornitore As New System.Guid

                    ' The supplier id is compared with Hardware.SIDFornitore, which the listing
                    ' returns as its 19th column.
                    SIDFornitore = NodoSelezionato.Tag.SIDFornitore

                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query_5 += "   and Hardware.SIDFornitore = '" & SIDFornitore.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_fornitore & " " & NodoSelezionato.Text

                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)


                Case TipoNodoAlberoStruttura.TipoHardware ' Tipo hardware

                    Dim SIDTipoHardware As New System.Guid

                    ' A type node compares Hardware.SIDTipoHardware alone besides organization and
                    ' container, so it lists hardware of every producer and model of that type.
                    SIDTipoHardware = NodoSelezionato.Tag.SIDTipoHardware

                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query_5 += "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_tipo_hardware & " " & NodoSelezionato.Text

                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)

                Case TipoNodoAlberoStruttura.ProduttoreHardware ' produttore

                    Dim SIDTipoHardware As New System.Guid
                    Dim SIDProduttoreHardware As New System.Guid

                    ' A producer node also carries its hardware type, and both must match. The
                    ' same producer listed under another type is therefore not included.
                    SIDTipoHardware = NodoSelezionato.Tag.SIDTipoHardware
                    SIDProduttoreHardware = NodoSelezionato.Tag.SIDProduttoreHardware

                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query_5 += "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    ' The producer case has four where conditions in all: organization, type,
                    ' producer and container.
                    Query_5 += "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    ' The producer caption has its own resource text, unlike the three model
                    ' branches below, which all share one model text.
                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_produttore & " " & NodoSelezionato.Text

                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)


                Case TipoNodoAlberoStruttura.ModelloHardware ' modello


                    Dim SIDTipoHardware As New System.Guid
                    Dim SIDProduttoreHardware As New System.Guid
                    Dim SIDModelloHardware As New System.Guid

                    ' A model node filters on type, producer and model together. The row must
                    ' match all three ids read from the Tag.
                    SIDTipoHardware = NodoSelezionato.Tag.SIDTipoHardware
                    SIDProduttoreHardware = NodoSelezionato.Tag.SIDProduttoreHardware
                    SIDModelloHardware = NodoSelezionato.Tag.SIDModelloHardware


                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query_5 += "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    Query_5 += "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    ' With the model id added, the model branch has five where conditions:
                    ' organization, type, producer, model and container.
                    Query_5 += "   and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_modello & " " & NodoSelezionato.Text

                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)


                Case TipoNodoAlberoStruttura.ModelloHardwareAccessorio ' Tipo hardware accessorio

                    Dim SIDTipoHardware As New System.Guid
                    Dim SIDProduttoreHardware As New System.Guid
                    Dim SIDModelloHardware As New System.Guid

                    ' Accessory model nodes expose their ids under the Accessorio properties.
                    ' The filter still applies them to the ordinary Hardware type, producer
                    ' and model columns, and the description reuses the model text.
                    SIDTipoHardware = NodoSelezionato.Tag.SIDTipoHardwareAccessorio
                    SIDProduttoreHardware = NodoSelezionato.Tag.SIDProduttoreHardwareAccessorio
                    SIDModelloHardware = NodoSelezionato.Tag.SIDModelloHardwareAccessorio


                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' Only the Tag properties read differ from the model branch; the where text
                    ' compares the same three Hardware columns.
                    Query_5 += "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    Query_5 += "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    Query_5 += "   and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_modello & " " & NodoSelezionato.Text

                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)


                Case TipoNodoAlberoStruttura.ModelloHardwareMaster ' Tipo hardware master

                    Dim SIDTipoHardware As New System.Guid
                    Dim SIDProduttoreHardware As New System.Guid
                    Dim SIDModelloHardware As New System.Guid

                    ' Master model nodes are handled the same way: ids come from the Master
                    ' properties but are compared with the ordinary Hardware columns, and the
                    ' description reuses the model text.
                    SIDTipoHardware = NodoSelezionato.Tag.SIDTipoHardwareMaster
                    SIDProduttoreHardware = NodoSelezionato.Tag.SIDProduttoreHardwareMaster
                    SIDModelloHardware = NodoSelezionato.Tag.SIDModelloHardwareMaster


                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' The master branch's where text matches the model and accessory branches
                    ' condition for condition; only the source of the three ids differs.
                    Query_5 += "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    Query_5 += "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    Query_5 += "   and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_modello & " " & NodoSelezionato.Text

                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)


                Case TipoNodoAlberoStruttura.CentroCosto ' Centro Di Costo di primo livello

                    Dim SIDCentroCosto As New System.Guid

                    ' A first-level node compares Hardware.SIDCentroCosto alone, so hardware under
                    ' any second or third level below it is included as long as its first-level id
                    ' matches.
                    SIDCentroCosto = NodoSelezionato.Tag.SIDCentroCosto

                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query_5 += "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    ' Each cost centre level has its own resource text, so the description
                    ' names the level that was selected.
                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_primo_livello & " " & NodoSelezionato.Text

                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)


                Case TipoNodoAlberoStruttura.CentroSubCosto ' Centro Di Costo di secondo livello

                    Dim SIDCentroCosto As New System.Guid
                    Dim SIDCentroSubCosto As New System.Guid

                    ' A second-level cost centre is matched together with its first-level
                    ' parent, so both ids must agree on the hardware row.
                    SIDCentroCosto = NodoSelezionato.Tag.SIDCentroCosto
                    SIDCentroSubCosto = NodoSelezionato.Tag.SIDCentroSubCosto

                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query_5 += "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    ' Both cost centre levels must match, so hardware that has the same
                    ' second-level id under a different first-level id is left out.
                    Query_5 += "   and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_secondo_livello & " " & NodoSelezionato.Text

                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)


                Case TipoNodoAlberoStruttura.CentroSubSubCosto ' Centro Di Costo di terzo livello

                    Dim SIDCentroCosto As New System.Guid
                    Dim SIDCentroSubCosto As New System.Guid
                    Dim SIDCentroSubSubCosto As New System.Guid

                    ' A third-level cost centre requires all three cost centre levels to match
                    ' on the hardware row.
                    SIDCentroCosto = NodoSelezionato.Tag.SIDCentroCosto
                    SIDCentroSubCosto = NodoSelezionato.Tag.SIDCentroSubCosto
                    SIDCentroSubSubCosto = NodoSelezionato.Tag.SIDCentroSubSubCosto

                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query_5 += "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    Query_5 += "   and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                    ' A third-level node gives six where conditions: organization, the three cost
                    ' centre ids and the container code.
                    Query_5 += "   and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_terzo_livello & " " & NodoSelezionato.Text

                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)


                Case TipoNodoAlberoStruttura.Contratto ' Contratto

                    Dim SIDContratto As New System.Guid

                    ' A contract node compares Hardware.SIDContratto alone, so hardware of every
                    ' priority and coverage under that contract is included.
                    SIDContratto = NodoSelezionato.Tag.SIDContratto

                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query_5 += "   and Hardware.SIDContratto = '" & SIDContratto.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_contratto & " " & NodoSelezionato.Text

                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)


                Case TipoNodoAlberoStruttura.Copertura ' Copertura

                    Dim SIDContratto As New System.Guid
                    Dim SIDCopertura As New System.Guid

                    ' Coverage is matched together with its contract, so the same coverage id
                    ' under another contract is not included.
                    SIDContratto = NodoSelezionato.Tag.SIDContratto
                    SIDCopertura = NodoSelezionato.Tag.SIDCopertura

                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query_5 += "   and Hardware.SIDContratto = '" & SIDContratto.ToString & "'"
                    ' Coverage is the third condition after organization and contract, and the
                    ' container condition still comes last.
                    Query_5 += "   and Hardware.SIDCopertura = '" & SIDCopertura.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_tipo_copertura & " " & NodoSelezionato.Text


                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)

                Case TipoNodoAlberoStruttura.Priorità ' Priorità

                    Dim SIDContratto As New System.Guid
                    Dim SIDPriorità As New System.Guid

                    ' Priority is matched together with its contract, in the same way as
                    ' coverage.
                    SIDContratto = NodoSelezionato.Tag.SIDContratto
                    SIDPriorità = NodoSelezionato.Tag.SIDPriorità

                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query_5 += "   and Hardware.SIDContratto = '" & SIDContratto.ToString & "'"
                    ' The priority id is compared with Hardware.SIDPriorità, the 17th column of
                    ' the listing.
                    Query_5 += "   and Hardware.SIDPriorità = '" & SIDPriorità.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_tipo_priorità & " " & NodoSelezionato.Text


                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)

                Case TipoNodoAlberoStruttura.TipoGruppoSupporto1 ' Tipo gruppo Supporto di primo livello


                    Dim SIDTipoGruppoSupporto1 As New System.Guid

                    SIDTipoGruppoSupporto1 = NodoSelezionato.Tag.SIDTipoGruppoSupporto1

                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' Hardware.SIDTipoGruppoSupporto1 is filtered on but is not among the selected
                    ' columns, so the listing does not show the value its rows were picked by.
                    Query_5 += "   and Hardware.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_tipo_di_gruppo_di_supporto_di_primo_livello & " " & NodoSelezionato.Text


                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)

                Case TipoNodoAlberoStruttura.TipoGruppoSupporto2 ' Tipo gruppo Supporto di secondo livello

                    Dim SIDTipoGruppoSupporto1 As New System.Guid
                    Dim SIDTipoGruppoSupporto2 As New System.Guid

                    ' A second-level support group type is matched together with its
                    ' first-level parent.
                    SIDTipoGruppoSupporto1 = NodoSelezionato.Tag.SIDTipoGruppoSupporto1
                    SIDTipoGruppoSupporto2 = NodoSelezionato.Tag.SIDTipoGruppoSupporto2

                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query_5 += "   and Hardware.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                    ' The second-level type is tested together with the first level; neither
                    ' column appears in the column list.
                    Query_5 += "   and Hardware.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_tipo_di_gruppo_di_supporto_di_secondo_livello & " " & NodoSelezionato.Text

                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)

                Case TipoNodoAlberoStruttura.GruppoSupporto ' Gruppo di supporto

                    Dim SIDTipoGruppoSupporto1 As New System.Guid
                    Dim SIDTipoGruppoSupporto2 As New System.Guid
                    Dim SIDGruppoSupporto As New System.Guid

                    SIDTipoGruppoSupporto1 = NodoSelezionato.Tag.SIDTipoGruppoSupporto1
                    SIDTipoGruppoSupporto2 = NodoSelezionato.Tag.SIDTipoGruppoSupporto2
                    SIDGruppoSupporto = NodoSelezionato.Tag.SIDGruppoSupporto

                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' The support group id is compared with Hardware.SIDGruppoSupporto, which,
                    ' unlike the support group type levels, is returned in the listing as its 20th
                    ' column.
                    Query_5 += "   and Hardware.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_gruppo_di_supporto & " " & NodoSelezionato.Text

                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)

                ' The three flag branches differ only in the Tag property and Hardware column they
                ' use. All three share one flag caption text, so their descriptions differ only by
                ' the node caption.
                Case TipoNodoAlberoStruttura.Flag1Hardware ' flag

                    ' Guid is a structure, so declaring it without New still yields a value.
                    ' It is overwritten from the Tag straight away.
                    Dim SIDFlag1Hardware As System.Guid

                    SIDFlag1Hardware = NodoSelezionato.Tag.SIDFlag1Hardware

                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' Like the other two flag columns, Hardware.SIDFlag1Hardware is filtered on
                    ' but is not part of the column list.
                    Query_5 += "   and Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_flag & " " & NodoSelezionato.Text

                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)

                Case TipoNodoAlberoStruttura.Flag2Hardware ' flag

                    Dim SIDFlag2Hardware As System.Guid

                    SIDFlag2Hardware = NodoSelezionato.Tag.SIDFlag2Hardware

                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query_5 += "   and Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_flag & " " & NodoSelezionato.Text

                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)

                Case TipoNodoAlberoStruttura.Flag3Hardware ' flag

                    Dim SIDFlag3Hardware As System.Guid

                    SIDFlag3Hardware = NodoSelezionato.Tag.SIDFlag3Hardware

                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query_5 += "   and Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_flag & " " & NodoSelezionato.Text

                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)

                ' Two conditions on the workstation apply together here: its room must be the
                ' fixed incoming room and its Contenitore must equal the chosen code, so both have
                ' to hold for a row to appear.
                Case TipoNodoAlberoStruttura.PostazioniContenitoreIngresso ' Postazioni di tipo contenitore in ingresso

                    Query_4 = " inner join Organizzazioni"
                    Query_4 += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Query_4 += " inner join Postazioni"
                    Query_4 += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Query_4 += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Query_5 = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' This node kind carries no id of its own. Rows are limited to
                    ' workstations in the fixed room id from FunzioniRentador, and the
                    ' description gets no node caption appended.
                    Query_5 += "   and Postazioni.SIDRoom = '" & FunzioniRentador.GUID_ROOM_INGRESSO.ToString & "'"
                    Query_5 += "   and " & Filtro

                    Query_2 = " order by Organizzazioni.DescrizioneOrganizzazione"

                    Query_1 += Query_3 & Query_4 & Query_5
                    Query += Query_3 & Query_4 & Query_5 & Query_2

                    DescrizioneQuery = My.Resources.Elenco_oggetti_hardware_per_postazioni_di_tipo_contenitore_in_ingresso

                    ' As in every branch, the event is raised exactly once, after both query texts
                    ' and the caption are complete.
                    RaiseEvent RichiestaQueryHardware250(VersionedatabaseMinimaRichiesta, NomeServer, NomeDataBase, ConnectionTimeOut_internal, Query_1, Query, DescrizioneQuery)

            End Select

        End If


    End Sub

#End Region 'Routine specifiche della maschera

End Class
