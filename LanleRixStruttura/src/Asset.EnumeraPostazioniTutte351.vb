' Turns the node currently selected in the Albero tree into the pieces of a workstation query and
' passes them on through the RichiestaQueryPostazioni351 event, so the SQL text is built here but
' run by whatever handles that event. The imports and the empty regions take no part in this path.
' This part of Asset relies on shared class state: Albero, the ConnectionTimeOut_internal value,
' the FunzioniRentador key constants and the My.Resources texts. One call does everything in a
' single pass. It reads connection data and the node type from the Tag, and the type picks one
' branch. That branch fills the Join and Where text, for most types asks the user one Yes/No
' question, sets the list title and raises the event. Nothing is kept between calls, so each call
' builds its fragments from scratch and asks its question again.
Imports System.Data.SqlClient
Imports LanleRix.Struttura.Messaggi
Imports LanleRix.Struttura.Strumenti
Imports LanleRix.Struttura.Strumenti.Operativita
Imports libreria = LanleRix.Struttura.Libreria
Imports rQuery = LanleRix.Struttura.RicercaQueryMng
Imports registry = LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura.LowLevel

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Dichiarazioni "

#Region " Dichiarazioni pubbliche "

#End Region

#Region " Dichiarazioni funzioni rentador "

#End Region

#Region " Dichiarazioni private "

#End Region

#End Region

#Region " Finestra - Inizializzazione e Chiusura "

#End Region

#Region " Window procedure oggetti specifici "


#Region " Tasti cliccati per azioni comuni del programma "

#End Region

#Region " Tasti cliccati per azioni specifiche del programma "

#Region " Mouse cliccato / doppio click menu / tree vista "

#End Region

#End Region

#Region " Gestione chiamate "


#Region " Funzioni per accodamento messaggi da window procedure "

#End Region


#End Region

#End Region

#Region " Funzioni per la gestione della finestra "

    ''' <summary>
    ''' Builds the From, Join and Where fragments of a workstation list from the node selected in
    ''' Albero, then raises RichiestaQueryPostazioni351 with them and a title. Each handled node
    ''' type raises the event exactly once. A type not listed below raises nothing and shows no
    ''' prompt. Every fragment starts with a space so the receiver can append them one after
    ''' another: " from Postazioni", then the joins, then " where ..." with each further condition
    ''' starting with " and". Values are read from the node's Tag through late binding, so a missing
    ''' member fails only at run time with MissingMemberException.
    ''' </summary>
    Private Sub EnumeraPostazioniTutte351()
        ' The connection values start empty and are overwritten from the Tag before any branch
        ' runs, so every raised event carries the Tag's values, not these initial ones. On a node
        ' type that no Case lists, they are read and then simply dropped.
        Dim strNomeServer As String = ""
        Dim strNomeDataBase As String = ""
        ' Kept for the whole method because the Tag is read through it many times and its Text
        ' supplies most titles, so one node stays the source of both keys and heading.
        Dim nodoSelezionato As System.Windows.Forms.TreeNode
        ' Initialised with Nothing, which for an enumeration is its zero value. The CType from the
        ' Tag replaces it before the Select Case, so this starting value never decides the branch.
        Dim tipoNodo As TipoNodoAlberoStruttura = Nothing
        ' Nothing in this method branches on the database version. Every node type builds the same
        ' text whatever its value, and the version only travels with the event for its handler.
        Dim verDataBase As System.Version
        ' Stays False in every branch except GruppoDiServizi and ServizioEnterprise, the two whose
        ' join can return one workstation more than once. Each branch still sets it itself rather
        ' than relying on this starting value.
        Dim usaDistinct As Boolean = False
        Dim sqlFrom As String = ""
        ' sqlJoin and sqlWhere are assigned with = before any &= or & in every branch, so text
        ' built for one node type can never carry over into another.
        Dim sqlJoin As String = ""
        Dim sqlWhere As String = ""
        ' Each branch sets the title just before raising the event. A branch that throws earlier
        ' never reaches that point, so no half-built title is ever sent.
        Dim strTitolo As String = ""

        ' Albero must have a selected node. With none, the Tag access below throws
        ' NullReferenceException before any SQL is built.
        nodoSelezionato = Albero.SelectedNode
        ' CType to Version throws InvalidCastException when the Tag value is of another type. The
        ' version, server name and database name go to the event unchanged.
        verDataBase = CType(nodoSelezionato.Tag.VersioneDataBase, System.Version)
        ' The node type is cast, not tested. A boxed integer that names no member of
        ' TipoNodoAlberoStruttura still converts, then matches no Case, and the method ends
        ' quietly without a prompt or an event.
        tipoNodo = CType(nodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)
        ' All four connection values are read before the node type is tested. So even a node type
        ' that no Case handles must carry VersioneDataBase, TipoNodo, NomeServer and NomeDataBase
        ' in its Tag, or the late-bound read throws first.
        strNomeServer = CStr(nodoSelezionato.Tag.NomeServer)
        ' Server and database names are passed as they are. This method neither checks them nor
        ' opens a connection, so an empty or wrong name shows up only where the event is handled.
        strNomeDataBase = CStr(nodoSelezionato.Tag.NomeDataBase)

        ' Every case uses the same From; only the joins and conditions change.
        sqlFrom = " from Postazioni"

        ' Visual Basic's Select Case runs at most one matching Case and has no fall-through. Each
        ' branch below is therefore complete on its own: it builds its own join, where and title
        ' and raises its own event.
        Select Case tipoNodo
            ' The three root types have no organisation condition. The list covers every
            ' workstation in this database that has a matching Organizzazioni row.
            Case TipoNodoAlberoStruttura.RadiceStruttura, TipoNodoAlberoStruttura.RadiceOrganizzazioni, TipoNodoAlberoStruttura.RadicePostazioni, TipoNodoAlberoStruttura.ServerAggiornabile, TipoNodoAlberoStruttura.ServerLegacy
                ' DISTINCT is not asked for here. With only the Organizzazioni join, a workstation
                ' could repeat only if Organizzazioni held two rows with the same
                ' SIDOrganizzazione.
                usaDistinct = False
                ' This is an inner join, so a workstation whose SIDOrganizzazione has no row in
                ' Organizzazioni never appears in any list built here.
                sqlJoin = " inner join Organizzazioni"
                ' The ON text starts with three spaces and the join with one, so appending them
                ' never glues two words together. The extra spaces mean nothing to SQL.
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' The workstations identified by GUID_POSTAZIONE_SCARICO_250 and
                ' GUID_POSTAZIONE_CARICO are left out. No shared helper does this, so each case
                ' that wants the same exclusion repeats both conditions itself.
                sqlWhere = " where Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                ' Worked text: after these two lines the where reads " where
                ' Postazioni.SIDPostazione <> 'A'   and Postazioni.SIDPostazione <> 'B'", with A
                ' and B the two constants formatted by Guid.ToString. A row must differ from both
                ' to be kept.
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                ' The question comes after the where is complete, so the exclusion is appended
                ' last and starts with " and". Answering No drops rows in GUID_ROOM_USCITA. Under
                ' SQL comparison rules it also drops rows whose SIDRoom is NULL, because <>
                ' against NULL is not true.
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    ' Yes leaves the where untouched; only No appends. MsgBox is modal, so the
                    ' event below is not raised until the user has answered, and the question is
                    ' asked again on every call.
                    sqlWhere = sqlWhere & " and Postazioni.SIDRoom <> '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                End If
                ' Root nodes get the plain resource text with no node text appended, so the title
                ' is the same whichever of the listed root or server types was selected. No
                ' organisation condition is present, so the list can span every organisation in
                ' the database.
                strTitolo = My.Resources.Elenco_postazioni_globale
                ' Visual Basic raises events synchronously, so every attached handler runs before
                ' this line returns. With no handler attached, RaiseEvent does nothing and the
                ' built text is discarded. ConnectionTimeOut_internal is the class's own value,
                ' passed unchanged.
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' Organizzazione narrows the root list to one organisation. It uses the same join and
            ' the same two exclusions, with the organisation key from the Tag placed first in the
            ' where.
            Case TipoNodoAlberoStruttura.Organizzazione
                Dim sidOrganizzazione As Guid
                ' If the Tag's SIDOrganizzazione holds a value of another type, such as a String,
                ' CType throws InvalidCastException here and neither the prompt nor the event
                ' happens. The same holds for every key read in the branches below.
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' From here on every case fixes SIDOrganizzazione first, so child keys are matched
                ' within that organisation. Guid.ToString with no format gives the 36-character
                ' hyphenated form, which is placed between single quotes.
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                ' The exclusions come after the organisation key. Because every condition is
                ' joined by and, moving them changes only the text, not the rows returned.
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                ' The same question as at the roots. On No, the SIDRoom exclusion is added at the
                ' very end of the where, after every other condition of this branch.
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    sqlWhere = sqlWhere & " and Postazioni.SIDRoom <> '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                End If
                ' Titles join the localised resource text, one space and the node's displayed
                ' text.
                strTitolo = My.Resources.Elenco_postazioni_per_organizzazione & " " & nodoSelezionato.Text
                ' Worked example: a node whose Text is North gets a title made of the resource
                ' text, one space and North. The event then carries that title together with the
                ' where built above.
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' Area, Sito, Building, Piano and Room add neither the two workstation exclusions nor
            ' the prompt. The result is limited only by the organisation and the node's own key.
            Case TipoNodoAlberoStruttura.Area
                ' Area reads two keys from the Tag, the organisation and the area. Both must be
                ' Guids, and both end up as quoted 36-character literals in the where.
                Dim sidOrganizzazione As Guid
                Dim sidArea As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidArea = CType(nodoSelezionato.Tag.SIDArea, Guid)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                ' Resulting where for organisation O and area A: " where
                ' Postazioni.SIDOrganizzazione = 'O'   and Postazioni.SIDArea = 'A'". Rows with a
                ' NULL SIDArea never satisfy the equality, so they are not listed.
                sqlWhere = sqlWhere & "   and Postazioni.SIDArea = '" & sidArea.ToString & "'"
                ' The title uses the node's Text, so the heading shows the area as it is named in
                ' the tree, not its key.
                strTitolo = My.Resources.Elenco_postazioni_per_area & " " & nodoSelezionato.Text
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' Sito follows the same two-key pattern as Area. The site key is compared with
            ' Postazioni.SIDSito inside the same organisation.
            Case TipoNodoAlberoStruttura.Sito
                Dim sidOrganizzazione As Guid
                Dim sidSito As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidSito = CType(nodoSelezionato.Tag.SIDSito, Guid)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                ' Only the site column is tested, not the area column, so a workstation of this
                ' site is listed whatever its SIDArea holds.
                sqlWhere = sqlWhere & "   and Postazioni.SIDSito = '" & sidSito.ToString & "'"
                strTitolo = My.Resources.Elenco_postazioni_per_sito & " " & nodoSelezionato.Text
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' Building is filtered by its own key alone under the organisation. Neither the site
            ' nor the area key is repeated, unlike the cost-centre and supplier branches, which
            ' repeat their parent keys.
            Case TipoNodoAlberoStruttura.Building
                Dim sidOrganizzazione As Guid
                Dim sidBuilding As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidBuilding = CType(nodoSelezionato.Tag.SIDBuilding, Guid)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDBuilding = '" & sidBuilding.ToString & "'"
                strTitolo = My.Resources.Elenco_postazioni_per_building & " " & nodoSelezionato.Text
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' Piano matches Postazioni.SIDPiano only. A floor key is enough to select its
            ' workstations, and the building they belong to is not checked.
            Case TipoNodoAlberoStruttura.Piano
                Dim sidOrganizzazione As Guid
                Dim sidPiano As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidPiano = CType(nodoSelezionato.Tag.SIDPiano, Guid)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPiano = '" & sidPiano.ToString & "'"
                strTitolo = My.Resources.Elenco_postazioni_per_piano & " " & nodoSelezionato.Text
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' Room fixes SIDRoom by equality with the node's key. Adding the prompt's SIDRoom
            ' exclusion here would either change nothing or, for GUID_ROOM_USCITA, empty the list.
            Case TipoNodoAlberoStruttura.Room
                Dim sidOrganizzazione As Guid
                Dim sidRoom As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidRoom = CType(nodoSelezionato.Tag.SIDRoom, Guid)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDRoom = '" & sidRoom.ToString & "'"
                strTitolo = My.Resources.Elenco_postazioni_per_room & " " & nodoSelezionato.Text
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' TipoPostazione brings back the two special-workstation exclusions and the prompt,
            ' then adds its own key. The key comes after the exclusions, which changes the text
            ' but not the rows.
            Case TipoNodoAlberoStruttura.TipoPostazione
                Dim sidOrganizzazione As Guid
                Dim sidTipoPostazione As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidTipoPostazione = CType(nodoSelezionato.Tag.SIDTipoPostazione, Guid)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDTipoPostazione = '" & sidTipoPostazione.ToString & "'"
                ' On a No answer, the where holds four conditions after the organisation: the two
                ' exclusions, the type key and the SIDRoom exclusion.
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    sqlWhere = sqlWhere & " and Postazioni.SIDRoom <> '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                End If
                strTitolo = My.Resources.Elenco_postazioni_per_tipo_di_postazione & " " & nodoSelezionato.Text
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' The three flag branches differ only in the Tag member, the Postazioni column and the
            ' title resource. Flag1 reads SIDFlag1Postazione and compares it with the column of
            ' the same name.
            Case TipoNodoAlberoStruttura.Flag1Postazione
                Dim sidOrganizzazione As Guid
                Dim sidFlag1Postazione As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidFlag1Postazione = CType(nodoSelezionato.Tag.SIDFlag1Postazione, Guid)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                ' A workstation whose flag column is NULL fails this equality and is left out,
                ' whatever the user answers below.
                sqlWhere = sqlWhere & "   and Postazioni.SIDFlag1Postazione = '" & sidFlag1Postazione.ToString & "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    sqlWhere = sqlWhere & " and Postazioni.SIDRoom <> '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                End If
                strTitolo = My.Resources.Elenco_postazioni_per_flag1 & " " & nodoSelezionato.Text
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' Same construction as Flag1, with SIDFlag2Postazione read from the Tag and compared
            ' with the column of the same name.
            Case TipoNodoAlberoStruttura.Flag2Postazione
                Dim sidOrganizzazione As Guid
                Dim sidFlag2Postazione As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidFlag2Postazione = CType(nodoSelezionato.Tag.SIDFlag2Postazione, Guid)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDFlag2Postazione = '" & sidFlag2Postazione.ToString & "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    sqlWhere = sqlWhere & " and Postazioni.SIDRoom <> '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                End If
                strTitolo = My.Resources.Elenco_postazioni_per_flag2 & " " & nodoSelezionato.Text
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' Flag3 mirrors the other two flag branches. Nothing is shared between them, so a
            ' change to one has to be made in all three.
            Case TipoNodoAlberoStruttura.Flag3Postazione
                Dim sidOrganizzazione As Guid
                Dim sidFlag3Postazione As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidFlag3Postazione = CType(nodoSelezionato.Tag.SIDFlag3Postazione, Guid)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDFlag3Postazione = '" & sidFlag3Postazione.ToString & "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    sqlWhere = sqlWhere & " and Postazioni.SIDRoom <> '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                End If
                strTitolo = My.Resources.Elenco_postazioni_per_flag3 & " " & nodoSelezionato.Text
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' The room is fixed to GUID_ROOM_INGRESSO. Neither special workstation is excluded and
            ' no prompt is shown. The title is the resource text alone, without the node text.
            Case TipoNodoAlberoStruttura.PosizioneIngresso
                ' Only the organisation key is read from the Tag. The room comes from the constant
                ' GUID_ROOM_INGRESSO, so this node's Tag needs no SIDRoom member.
                Dim sidOrganizzazione As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                ' No exclusion is added with this room fixed, so the two special workstations are
                ' listed if they sit in this room.
                sqlWhere = sqlWhere & "   and Postazioni.SIDRoom = '" & FunzioniRentador.GUID_ROOM_INGRESSO.ToString & "'"
                strTitolo = My.Resources.Elenco_postazioni_contenute_nella_posizione_di_ingresso
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' This case shows no prompt. The where already requires SIDRoom = GUID_ROOM_USCITA, so
            ' adding the SIDRoom <> GUID_ROOM_USCITA exclusion would always give an empty list.
            Case TipoNodoAlberoStruttura.PosizioneUscita
                ' Again only SIDOrganizzazione is read from the Tag. The room key is the constant
                ' GUID_ROOM_USCITA rather than a Tag value.
                Dim sidOrganizzazione As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                ' Worked where for organisation O: " where Postazioni.SIDOrganizzazione = 'O'
                ' and Postazioni.SIDRoom = 'U'", with U the text of GUID_ROOM_USCITA. The two
                ' exclusions follow.
                sqlWhere = sqlWhere & "   and Postazioni.SIDRoom = '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                ' The two special workstations are excluded here as in the general cases. The
                ' order of these two conditions makes no difference to the result.
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                ' The title is the resource text alone; the node's Text is not appended here.
                strTitolo = My.Resources.Elenco_postazioni_contenute_nella_posizione_di_uscita
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' Same filter as PosizioneUscita, narrowed to the year held in the node. There is no
            ' prompt here either, for the same reason.
            Case TipoNodoAlberoStruttura.PosizioneUscitaAnno
                ' Besides the organisation key, this node's Tag must carry AnnoScaricamento, the
                ' year compared with the value returned by dbo.FNWorkstationLastMove for each
                ' workstation.
                Dim sidOrganizzazione As Guid
                Dim annoScaricamento As Short
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' CShort throws OverflowException when AnnoScaricamento is outside -32768 to
                ' 32767, and InvalidCastException when it cannot be converted at all. In both
                ' cases no event is raised.
                annoScaricamento = CShort(nodoSelezionato.Tag.AnnoScaricamento)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                ' The first three conditions are the same as in PosizioneUscita, and the year
                ' condition is appended after them. So for the same organisation, this list is
                ' always a subset of that branch's list.
                sqlWhere = sqlWhere & "   and Postazioni.SIDRoom = '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                ' The year goes in as an unquoted integer after CShort then CInt, so the server
                ' compares numbers, not text. If dbo.FNWorkstationLastMove returns NULL for a row,
                ' year() is NULL too, the equality is not true and that row is left out. The
                ' function sits inside the where clause, so the server evaluates it for the rows
                ' it filters, not once here.
                sqlWhere = sqlWhere & "   and year(dbo.FNWorkstationLastMove(Postazioni.SIDOrganizzazione, Postazioni.SIDPostazione)) = " & CStr(CInt(annoScaricamento))
                ' The title carries the year instead of the node text.
                strTitolo = My.Resources.Elenco_postazioni_contenute_nella_posizione_di_uscita_per_l_anno & " " & CStr(CInt(annoScaricamento))
                usaDistinct = False
                ' Worked example: AnnoScaricamento 5 becomes the Short 5, so the where ends with
                ' "= 5" and the title with " 5". Both texts use the same CStr(CInt(...)) form of
                ' the same variable, so they always show the same number.
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' GruppoDiServizi is the first branch with a second join. Workstations are reached
            ' through the link table SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni, so
            ' one with no link row for this group is never listed.
            Case TipoNodoAlberoStruttura.GruppoDiServizi
                Dim sidOrganizzazione As Guid
                Dim sidGruppoDiServizi As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidGruppoDiServizi = CType(nodoSelezionato.Tag.SIDGruppoDiServizi, Guid)
                ' usaDistinct is True because the join to
                ' SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni matches on organisation
                ' and workstation only. A workstation with several link rows under this service
                ' group, for different services or roles, would otherwise appear once per row.
                usaDistinct = True
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                ' Being an inner join, this drops every workstation with no row in the link table
                ' at all, before the where is even applied.
                sqlJoin &= " inner join SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni"
                ' The join matches both SIDOrganizzazione and SIDPostazione, so link rows are
                ' taken only from the workstation's own organisation.
                sqlJoin &= "   on (Postazioni.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDOrganizzazione"
                sqlJoin &= "  and Postazioni.SIDPostazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDPostazione)"
                ' No special-workstation exclusion is added in this branch, unlike the cost-centre
                ' and supplier branches. Those two workstations appear if the link table ties them
                ' to this group.
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                ' The group key is tested on the link table's SIDGruppoDiServizi. Postazioni
                ' itself is filtered only by organisation and, on a No answer, by room.
                sqlWhere = sqlWhere & "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDGruppoDiServizi = '" & sidGruppoDiServizi.ToString & "'"
                ' The SIDRoom exclusion still targets Postazioni, so it removes workstations by
                ' the room they are in, not by any value in the link table.
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    sqlWhere = sqlWhere & " and Postazioni.SIDRoom <> '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                End If
                strTitolo = My.Resources.Elenco_postazioni_per_gruppo_di_servizi & " " & nodoSelezionato.Text
                ' The True value of usaDistinct travels with the event. Whether DISTINCT ends up
                ' in the select list is decided where the event is handled.
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' Three keys are read here: organisation, group and service. A Tag that lacks
            ' SIDGruppoDiServizi fails at run time even though the node is a service.
            Case TipoNodoAlberoStruttura.ServizioEnterprise
                Dim sidOrganizzazione As Guid
                Dim sidGruppoDiServizi As Guid
                Dim sidServizioEnterprise As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidGruppoDiServizi = CType(nodoSelezionato.Tag.SIDGruppoDiServizi, Guid)
                sidServizioEnterprise = CType(nodoSelezionato.Tag.SIDServizioEnterprise, Guid)
                ' Still True: with group and service fixed, several technical roles for the same
                ' workstation would each give a row.
                usaDistinct = True
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlJoin &= " inner join SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni"
                sqlJoin &= "   on (Postazioni.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDOrganizzazione"
                sqlJoin &= "  and Postazioni.SIDPostazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDPostazione)"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                ' The parent group key is repeated together with the service key, so a service is
                ' matched only under the group it was reached from in the tree.
                sqlWhere = sqlWhere & "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDGruppoDiServizi = '" & sidGruppoDiServizi.ToString & "'"
                ' Example: a workstation linked to this group and service under two roles gives
                ' two joined rows. usaDistinct is True so the event's handler is told the rows may
                ' repeat.
                sqlWhere = sqlWhere & "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDServizioEnterprise = '" & sidServizioEnterprise.ToString & "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    sqlWhere = sqlWhere & " and Postazioni.SIDRoom <> '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                End If
                strTitolo = My.Resources.Elenco_postazioni_per_servizio_enterprise & " " & nodoSelezionato.Text
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' All four keys must be in the Tag: organisation, group, service and role. Each deeper
            ' level adds one more equality on the link table.
            Case TipoNodoAlberoStruttura.RuoloTecnico
                Dim sidOrganizzazione As Guid
                Dim sidGruppoDiServizi As Guid
                Dim sidServizioEnterprise As Guid
                Dim sidRuoloTecnico As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidGruppoDiServizi = CType(nodoSelezionato.Tag.SIDGruppoDiServizi, Guid)
                sidServizioEnterprise = CType(nodoSelezionato.Tag.SIDServizioEnterprise, Guid)
                sidRuoloTecnico = CType(nodoSelezionato.Tag.SIDRuoloTecnico, Guid)
                ' Group, service and role are all fixed, so usaDistinct is False. A workstation
                ' repeats only if the link table holds more than one row for that exact
                ' combination.
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlJoin &= " inner join SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni"
                sqlJoin &= "   on (Postazioni.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDOrganizzazione"
                sqlJoin &= "  and Postazioni.SIDPostazione = SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDPostazione)"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                ' All three levels are matched: a role row counts only under the same group and
                ' service as the node's path.
                sqlWhere = sqlWhere & "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDGruppoDiServizi = '" & sidGruppoDiServizi.ToString & "'"
                sqlWhere = sqlWhere & "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDServizioEnterprise = '" & sidServizioEnterprise.ToString & "'"
                ' With this last equality, every link row that survives names exactly this group,
                ' service and role for its workstation.
                sqlWhere = sqlWhere & "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDRuoloTecnico = '" & sidRuoloTecnico.ToString & "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    sqlWhere = sqlWhere & " and Postazioni.SIDRoom <> '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                End If
                strTitolo = My.Resources.Elenco_postazioni_per_ruolo_tecnico & " " & nodoSelezionato.Text
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' Cost-centre branches filter Postazioni's own columns and need no second join. The
            ' first level tests SIDCentroCosto only.
            Case TipoNodoAlberoStruttura.CentroCosto
                Dim sidOrganizzazione As Guid
                Dim sidCentroCosto As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidCentroCosto = CType(nodoSelezionato.Tag.SIDCentroCosto, Guid)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                ' Example for cost centre C in organisation O: the where holds the organisation
                ' equality, the two exclusions and SIDCentroCosto = 'C'. A No answer adds the
                ' SIDRoom exclusion last.
                sqlWhere = sqlWhere & "   and Postazioni.SIDCentroCosto = '" & sidCentroCosto.ToString & "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    sqlWhere = sqlWhere & " and Postazioni.SIDRoom <> '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                End If
                ' Each cost-centre level uses its own title resource, so the heading tells the
                ' levels apart even when node texts match.
                strTitolo = My.Resources.Elenco_postazioni_per_centro_di_costo_di_primo_livello & " " & nodoSelezionato.Text
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' Both the first-level and second-level keys are matched. A workstation whose
            ' SIDCentroSubCosto matches but whose SIDCentroCosto differs is not listed.
            Case TipoNodoAlberoStruttura.CentroSubCosto
                ' Three Tag keys are needed here: organisation, first level and second level.
                Dim sidOrganizzazione As Guid
                Dim sidCentroCosto As Guid
                Dim sidCentroSubCosto As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidCentroCosto = CType(nodoSelezionato.Tag.SIDCentroCosto, Guid)
                sidCentroSubCosto = CType(nodoSelezionato.Tag.SIDCentroSubCosto, Guid)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDCentroCosto = '" & sidCentroCosto.ToString & "'"
                ' The second-level key is appended after the first-level one. A sub-centre key
                ' alone therefore never selects workstations filed under another first-level
                ' centre.
                sqlWhere = sqlWhere & "   and Postazioni.SIDCentroSubCosto = '" & sidCentroSubCosto.ToString & "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    sqlWhere = sqlWhere & " and Postazioni.SIDRoom <> '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                End If
                strTitolo = My.Resources.Elenco_postazioni_per_centro_di_costo_di_secondo_livello & " " & nodoSelezionato.Text
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' The third level likewise repeats both parent keys, so all three cost-centre columns
            ' must match.
            Case TipoNodoAlberoStruttura.CentroSubSubCosto
                ' Four Tag keys feed this branch, and any one missing from the Tag throws before
                ' the prompt is shown.
                Dim sidOrganizzazione As Guid
                Dim sidCentroCosto As Guid
                Dim sidCentroSubCosto As Guid
                Dim sidCentroSubSubCosto As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidCentroCosto = CType(nodoSelezionato.Tag.SIDCentroCosto, Guid)
                sidCentroSubCosto = CType(nodoSelezionato.Tag.SIDCentroSubCosto, Guid)
                sidCentroSubSubCosto = CType(nodoSelezionato.Tag.SIDCentroSubSubCosto, Guid)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDCentroCosto = '" & sidCentroCosto.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDCentroSubCosto = '" & sidCentroSubCosto.ToString & "'"
                ' The where now chains three cost-centre equalities. A workstation with NULL in
                ' any of the three columns is excluded.
                sqlWhere = sqlWhere & "   and Postazioni.SIDCentroSubSubCosto = '" & sidCentroSubSubCosto.ToString & "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    sqlWhere = sqlWhere & " and Postazioni.SIDRoom <> '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                End If
                strTitolo = My.Resources.Elenco_postazioni_per_centro_di_costo_di_terzo_livello & " " & nodoSelezionato.Text
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' The supplier node's key is read from the Tag member SIDFornitore, while the where
            ' compares it with a column of a different name.
            Case TipoNodoAlberoStruttura.Fornitore
                Dim sidOrganizzazione As Guid
                Dim sidFornitore As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidFornitore = CType(nodoSelezionato.Tag.SIDFornitore, Guid)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                ' The supplier key is compared with the column SIDFornitoreSupporto. Contratto,
                ' Copertura and Priorità use the same column for the supplier.
                sqlWhere = sqlWhere & "   and Postazioni.SIDFornitoreSupporto = '" & sidFornitore.ToString & "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    sqlWhere = sqlWhere & " and Postazioni.SIDRoom <> '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                End If
                strTitolo = My.Resources.Elenco_postazioni_per_fornitore & " " & nodoSelezionato.Text
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' Contratto repeats the supplier key before its own key, so the Tag of a contract node
            ' must carry SIDFornitore as well as SIDContratto.
            Case TipoNodoAlberoStruttura.Contratto
                Dim sidOrganizzazione As Guid
                Dim sidFornitore As Guid
                Dim sidContratto As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidFornitore = CType(nodoSelezionato.Tag.SIDFornitore, Guid)
                sidContratto = CType(nodoSelezionato.Tag.SIDContratto, Guid)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDFornitoreSupporto = '" & sidFornitore.ToString & "'"
                ' A contract key counts only together with its parent's supplier key. A
                ' workstation with this contract but another SIDFornitoreSupporto is left out.
                sqlWhere = sqlWhere & "   and Postazioni.SIDContratto = '" & sidContratto.ToString & "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    sqlWhere = sqlWhere & " and Postazioni.SIDRoom <> '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                End If
                strTitolo = My.Resources.Elenco_postazioni_per_contratto & " " & nodoSelezionato.Text
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' Copertura and Priorità both sit below a contract. Each repeats the supplier and
            ' contract keys before its own key.
            Case TipoNodoAlberoStruttura.Copertura
                ' Four Tag keys are read: organisation, supplier, contract and coverage. The where
                ' tests them in that order, each as a quoted Guid.
                Dim sidOrganizzazione As Guid
                Dim sidFornitore As Guid
                Dim sidContratto As Guid
                Dim sidCopertura As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidFornitore = CType(nodoSelezionato.Tag.SIDFornitore, Guid)
                sidContratto = CType(nodoSelezionato.Tag.SIDContratto, Guid)
                sidCopertura = CType(nodoSelezionato.Tag.SIDCopertura, Guid)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDFornitoreSupporto = '" & sidFornitore.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDContratto = '" & sidContratto.ToString & "'"
                ' Only rows whose SIDCopertura equals the node's key remain after the supplier and
                ' contract checks.
                sqlWhere = sqlWhere & "   and Postazioni.SIDCopertura = '" & sidCopertura.ToString & "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    sqlWhere = sqlWhere & " and Postazioni.SIDRoom <> '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                End If
                strTitolo = My.Resources.Elenco_postazioni_per_tipo_di_copertura & " " & nodoSelezionato.Text
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' Same chain as Copertura with only the last key and column changed. The supplier and
            ' contract keys come from the Tag of the priority node.
            Case TipoNodoAlberoStruttura.Priorità
                Dim sidOrganizzazione As Guid
                Dim sidFornitore As Guid
                Dim sidContratto As Guid
                Dim sidPriorita As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidFornitore = CType(nodoSelezionato.Tag.SIDFornitore, Guid)
                sidContratto = CType(nodoSelezionato.Tag.SIDContratto, Guid)
                ' The Tag member and the column are spelt SIDPriorità with the accented letter;
                ' the local variable is sidPriorita without it.
                sidPriorita = CType(nodoSelezionato.Tag.SIDPriorità, Guid)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDFornitoreSupporto = '" & sidFornitore.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDContratto = '" & sidContratto.ToString & "'"
                ' Example with a No answer: the organisation, two exclusions, supplier, contract
                ' and priority equalities, then the SIDRoom exclusion, seven conditions in all.
                sqlWhere = sqlWhere & "   and Postazioni.SIDPriorità = '" & sidPriorita.ToString & "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    sqlWhere = sqlWhere & " and Postazioni.SIDRoom <> '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                End If
                strTitolo = My.Resources.Elenco_postazioni_per_tipo_di_priorità & " " & nodoSelezionato.Text
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' Support group types filter Postazioni's own columns like the cost centres. The first
            ' level needs only the organisation key and SIDTipoGruppoSupporto1.
            Case TipoNodoAlberoStruttura.TipoGruppoSupporto1
                Dim sidOrganizzazione As Guid
                Dim sidTipoGruppoSupporto1 As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidTipoGruppoSupporto1 = CType(nodoSelezionato.Tag.SIDTipoGruppoSupporto1, Guid)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDTipoGruppoSupporto1 = '" & sidTipoGruppoSupporto1.ToString & "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    sqlWhere = sqlWhere & " and Postazioni.SIDRoom <> '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                End If
                strTitolo = My.Resources.Elenco_postazioni_per_tipo_di_gruppo_di_supporto_di_primo_livello & " " & nodoSelezionato.Text
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' Support group types follow the same rule: the second level repeats the first-level
            ' key.
            Case TipoNodoAlberoStruttura.TipoGruppoSupporto2
                ' The Tag of a second-level node must carry both type keys as well as the
                ' organisation.
                Dim sidOrganizzazione As Guid
                Dim sidTipoGruppoSupporto1 As Guid
                Dim sidTipoGruppoSupporto2 As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidTipoGruppoSupporto1 = CType(nodoSelezionato.Tag.SIDTipoGruppoSupporto1, Guid)
                sidTipoGruppoSupporto2 = CType(nodoSelezionato.Tag.SIDTipoGruppoSupporto2, Guid)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDTipoGruppoSupporto1 = '" & sidTipoGruppoSupporto1.ToString & "'"
                ' Both levels are tested, so a second-level key matches only under the first-level
                ' type from the node's path.
                sqlWhere = sqlWhere & "   and Postazioni.SIDTipoGruppoSupporto2 = '" & sidTipoGruppoSupporto2.ToString & "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    sqlWhere = sqlWhere & " and Postazioni.SIDRoom <> '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                End If
                strTitolo = My.Resources.Elenco_postazioni_per_tipo_di_gruppo_di_supporto_di_secondo_livello & " " & nodoSelezionato.Text
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

            ' GruppoSupporto repeats both type keys before its own key.
            Case TipoNodoAlberoStruttura.GruppoSupporto
                ' Four Tag keys are read: organisation, the two type keys and the group's own key.
                Dim sidOrganizzazione As Guid
                Dim sidTipoGruppoSupporto1 As Guid
                Dim sidTipoGruppoSupporto2 As Guid
                Dim sidGruppoSupporto As Guid
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidTipoGruppoSupporto1 = CType(nodoSelezionato.Tag.SIDTipoGruppoSupporto1, Guid)
                sidTipoGruppoSupporto2 = CType(nodoSelezionato.Tag.SIDTipoGruppoSupporto2, Guid)
                sidGruppoSupporto = CType(nodoSelezionato.Tag.SIDGruppoSupporto, Guid)
                usaDistinct = False
                sqlJoin = " inner join Organizzazioni"
                sqlJoin &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sqlWhere = " where Postazioni.SIDOrganizzazione = '" & sidOrganizzazione.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDTipoGruppoSupporto1 = '" & sidTipoGruppoSupporto1.ToString & "'"
                sqlWhere = sqlWhere & "   and Postazioni.SIDTipoGruppoSupporto2 = '" & sidTipoGruppoSupporto2.ToString & "'"
                ' Example: group G under types T1 and T2 gives SIDTipoGruppoSupporto1 = 'T1',
                ' SIDTipoGruppoSupporto2 = 'T2' and SIDGruppoSupporto = 'G' after the two
                ' exclusions. All five conditions after the organisation must hold.
                sqlWhere = sqlWhere & "   and Postazioni.SIDGruppoSupporto = '" & sidGruppoSupporto.ToString & "'"
                If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    sqlWhere = sqlWhere & " and Postazioni.SIDRoom <> '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                End If
                strTitolo = My.Resources.Elenco_postazioni_per_gruppo_di_supporto & " " & nodoSelezionato.Text
                ' This is the last handled type. Any other value of tipoNodo leaves the Select
                ' Case with no prompt, no event and no error.
                RaiseEvent RichiestaQueryPostazioni351(verDataBase, strNomeServer, strNomeDataBase, ConnectionTimeOut_internal, usaDistinct, sqlFrom, sqlJoin, sqlWhere, strTitolo)

        End Select
    End Sub

#End Region

#Region " Messaggi automatici provenienti da altre form e moduli "

#Region " Definizione eventi "

#End Region

#Region " Set dell'handler degli eventi "

#End Region

#End Region

End Class
