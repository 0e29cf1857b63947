' Builds the SQL text for a hardware-inventory export of one organization chosen in a tree, in two
' column layouts, and hands that text off through an event instead of running it. Each method
' reads the server, database and organization SID from the selected node's Tag. It asks the user
' to confirm a possibly slow listing, then asks whether decommissioned items belong in it. It
' joins a select list, a shared from clause and a where clause, and attaches the same from and
' where text to both a row-count query and a data query, so both describe the same rows. The 302
' layout adds flag types, station cost-centre SIDs and mobile fields to the 301 layout, and drops
' the cost-centre description joins.
#Region " Option "

Option Explicit On
Option Infer On

#End Region

#Region " Imports "

Imports LanleRix.Forms

Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports System.Drawing.Printing

#End Region

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Definizione campi "

#End Region

#Region " Definizione eventi "

#End Region

#Region " Definizione campi "

    ''' <summary>
    ''' Produces the 301 export, which covers the location hierarchy, station contacts, model,
    ''' cost-centre descriptions, contract, supplier, support group and the item's inventory fields.
    ''' If the user declines the first prompt, nothing is raised. Otherwise the event fires once,
    ''' whatever the answer to the second prompt. NodoSelezionato is passed ByRef but never
    ''' reassigned, so the caller's reference is left unchanged.
    ''' </summary>
    Public Sub EsportaOrganizzazione301(ByRef NodoSelezionato As TreeNode)


        ' Tag is typed Object, so these reads are late-bound. The node's Tag must expose
        ' NomeServer, NomeDataBase and SIDOrganizzazione, or an exception is thrown at run time
        ' before any prompt appears. The SID must convert to a Guid because it is formatted into
        ' the where clause later.
        Dim MyServer As String = CStr(NodoSelezionato.Tag.NomeServer)
        Dim MyDatabase As String = CStr(NodoSelezionato.Tag.NomeDataBase)
        Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
        ' The node's visible text, not a database value, becomes the organization name appended to
        ' the window title.
        Dim NomeOrganizzazione As String = NodoSelezionato.Text

        ' This warning gates the whole method. Any answer other than Yes skips query building and
        ' the event, so the method then has no effect.
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' This is the select list for the data query. Each appended fragment starts with a
            ' space and all but the last end in a comma. Keep that pattern when adding or removing
            ' a column. The final column must have no trailing comma, because the from clause is
            ' appended directly after it.
            Dim commandText As String = "Select Organizzazioni.DescrizioneOrganizzazione,"
            commandText = commandText & " Aree.SIDArea,"
            commandText = commandText & " Aree.DescrizioneArea,"
            commandText = commandText & " Siti.DescrizioneSito,"
            commandText = commandText & " Buildings.DescrizioneBuilding,"
            commandText = commandText & " Piani.DescrizionePiano,"
            commandText = commandText & " Rooms.DescrizioneRoom,"
            commandText = commandText & " Postazioni.SIDPostazione,"
            commandText = commandText & " Postazioni.DescrizionePostazione,"
            commandText = commandText & " Postazioni.Telefono,"
            commandText = commandText & " Postazioni.Telefono2,"
            commandText = commandText & " Postazioni.TelefonoMobile,"
            commandText = commandText & " Postazioni.TelefonoFax,"
            commandText = commandText & " Postazioni.TelefonoAbitazione,"
            commandText = commandText & " Postazioni.TelefonoAbitazione2,"
            commandText = commandText & " Postazioni.EMail,"
            ' SQL Server's suser_sname turns the station's stored security identifier into a login
            ' name, or NULL when it maps to no login. The expression has no alias, so this result
            ' column comes back unnamed.
            commandText = commandText & " suser_sname(Postazioni.SIDUtenteDominioAssociato),"
            ' NotePostazione has no table prefix. It resolves only while no other joined table has
            ' a column with that name; a new join that brings one in would make the query fail as
            ' ambiguous.
            commandText = commandText & " NotePostazione,"
            commandText = commandText & " TipiHardware.DescrizioneTipoHardware,"
            commandText = commandText & " ProduttoriHardware.DescrizioneProduttore,"
            commandText = commandText & " ModelliHardware.DescrizioneModello,"
            commandText = commandText & " ModelliHardware.PartNumber,"
            commandText = commandText & " ModelliHardware.NoteModello,"
            commandText = commandText & " CentriCosto.DescrizioneCentroCosto,"
            commandText = commandText & " CentriSubCosto.DescrizioneCentroSubCosto,"
            commandText = commandText & " CentriSubSubCosto.DescrizioneCentroSubSubCosto,"
            commandText = commandText & " Contratti.DescrizioneContratto,"
            commandText = commandText & " ContrattiTipiPriorità.DescrizionePriorità,"
            commandText = commandText & " ContrattiTipiCopertura.DescrizioneCopertura,"
            commandText = commandText & " Fornitori.DescrizioneFornitore,"
            commandText = commandText & " GruppiSupporto.DescrizioneGruppoSupporto,"
            ' The raw SIDs of type, cost centre, contract, priority, coverage, supplier and
            ' support group are returned alongside the descriptions above, so each lookup appears
            ' as both a key and its text.
            commandText = commandText & " Hardware.SIDTipoHardware,"
            commandText = commandText & " Hardware.SIDCentroCosto,"
            commandText = commandText & " Hardware.SIDContratto,"
            commandText = commandText & " Hardware.SIDPriorità,"
            commandText = commandText & " Hardware.SIDCopertura,"
            commandText = commandText & " Hardware.SIDFornitore,"
            commandText = commandText & " Hardware.SIDGruppoSupporto,"
            commandText = commandText & " Hardware.NumeroBolla,"
            commandText = commandText & " Hardware.DataBolla,"
            commandText = commandText & " Hardware.DataDecorrenzaGaranzia,"
            commandText = commandText & " Hardware.DurataGaranziaMesi,"
            commandText = commandText & " Hardware.DescrizioneHardware,"
            commandText = commandText & " Hardware.AttivaAssistenzaHardware,"
            commandText = commandText & " Hardware.AttivaAggiornamentoAutomatico,"
            commandText = commandText & " Hardware.NomeNetBIOS,"
            commandText = commandText & " Hardware.LoginUtente,"
            commandText = commandText & " Hardware.NomeUtente,"
            commandText = commandText & " Hardware.DominioWorkgroup,"
            commandText = commandText & " Hardware.NomeSistemaOperativo,"
            commandText = commandText & " Hardware.VersioneSistemaOperativo,"
            commandText = commandText & " Hardware.ServicePackSistemaOperativo,"
            commandText = commandText & " Hardware.LinguaSistemaOperativo,"
            commandText = commandText & " Hardware.RAM,"
            commandText = commandText & " Hardware.TipoCPU,"
            commandText = commandText & " Hardware.NumeroCPU,"
            commandText = commandText & " Hardware.VelocitàCPU,"
            commandText = commandText & " Hardware.IndirizzoMAC,"
            commandText = commandText & " Hardware.IndirizzoIPv4,"
            commandText = commandText & " Hardware.IndirizzoIPv6,"
            commandText = commandText & " Hardware.Matricola,"
            commandText = commandText & " Hardware.SerialNumber,"
            commandText = commandText & " Hardware.UUID,"
            commandText = commandText & " Hardware.VersioneBIOS,"
            commandText = commandText & " Hardware.DataBIOS,"
            commandText = commandText & " Hardware.PasswordBIOS,"
            commandText = commandText & " Hardware.Note"

            ' This is the head of the count query. It receives exactly the same from and where
            ' text as the data query, so NumeroRecord equals the number of rows the data query
            ' returns. For example, it is 0 when no hardware of the organization passes every
            ' join.
            Dim queryConto As String = "Select count(*) as NumeroRecord"

            ' This from clause is shared by both queries. Every join is an inner join, so a
            ' hardware row with no match in any joined table, such as a missing supplier or
            ' cost-centre row, is left out of both the count and the list. Every join condition
            ' also includes SIDOrganizzazione, so lookup rows match only within the same
            ' organization.
            Dim queryBase As String = " from Hardware"
            queryBase = queryBase & " inner join Organizzazioni"
            queryBase = queryBase & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            queryBase = queryBase & " inner join Postazioni"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
            ' Location tables are joined through Postazioni with a key that grows at each level.
            ' Aree matches on area, Siti on area and site, and so on down to Rooms, which needs
            ' area, site, building, floor and room to all match.
            queryBase = queryBase & " inner join Aree"
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDArea = Aree.SIDArea)"
            queryBase = queryBase & " inner join Siti"
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDArea = Siti.SIDArea"
            queryBase = queryBase & "   and Postazioni.SIDSito = Siti.SIDSito)"
            queryBase = queryBase & " inner join Buildings"
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDArea = Buildings.SIDArea"
            queryBase = queryBase & "   and Postazioni.SIDSito = Buildings.SIDSito"
            queryBase = queryBase & "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)"
            queryBase = queryBase & " inner join Piani"
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDArea = Piani.SIDArea"
            queryBase = queryBase & "   and Postazioni.SIDSito = Piani.SIDSito"
            queryBase = queryBase & "   and Postazioni.SIDBuilding = Piani.SIDBuilding"
            queryBase = queryBase & "   and Postazioni.SIDPiano = Piani.SIDPiano)"
            queryBase = queryBase & " inner join Rooms"
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDArea = Rooms.SIDArea"
            queryBase = queryBase & "   and Postazioni.SIDSito = Rooms.SIDSito"
            queryBase = queryBase & "   and Postazioni.SIDBuilding = Rooms.SIDBuilding"
            queryBase = queryBase & "   and Postazioni.SIDPiano = Rooms.SIDPiano"
            queryBase = queryBase & "   and Postazioni.SIDRoom = Rooms.SIDRoom)"
            queryBase = queryBase & " inner join TipiHardware"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)"
            ' Producer and model keys nest under the hardware type. ProduttoriHardware matches on
            ' type plus producer, and ModelliHardware matches on type, producer and model.
            queryBase = queryBase & " inner join ProduttoriHardware"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            queryBase = queryBase & "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)"
            queryBase = queryBase & " inner join ModelliHardware"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            queryBase = queryBase & "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            queryBase = queryBase & "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)"
            ' The three cost-centre levels match on the hardware's own cost-centre keys, and each
            ' level adds one key to the previous one. The station's cost-centre columns play no
            ' part in these joins.
            queryBase = queryBase & " inner join CentriCosto"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto)"
            queryBase = queryBase & " inner join CentriSubCosto"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDCentroCosto = CentriSubCosto.SIDCentroCosto"
            queryBase = queryBase & "   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)"
            queryBase = queryBase & " inner join CentriSubSubCosto"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDCentroCosto = CentriSubSubCosto.SIDCentroCosto"
            queryBase = queryBase & "   and Hardware.SIDCentroSubCosto = CentriSubSubCosto.SIDCentroSubCosto"
            queryBase = queryBase & "   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto)"
            queryBase = queryBase & " inner join Contratti"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = Contratti.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDContratto = Contratti.SIDContratto)"
            ' Priority and coverage rows are keyed under the contract, so they match only when
            ' they belong to the same contract the hardware references.
            queryBase = queryBase & " inner join ContrattiTipiPriorità"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDContratto = ContrattiTipiPriorità.SIDContratto"
            queryBase = queryBase & "   and Hardware.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)"
            queryBase = queryBase & " inner join ContrattiTipiCopertura"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDContratto = ContrattiTipiCopertura.SIDContratto"
            queryBase = queryBase & "   and Hardware.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)"
            queryBase = queryBase & " inner join Fornitori"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDFornitore = Fornitori.SIDFornitore)"
            queryBase = queryBase & " inner join GruppiSupporto"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"

            ' This is the organization filter. Guid.ToString gives the 36-character hyphenated
            ' form, which is wrapped in single quotes as a string literal for SQL Server to
            ' compare with the SID column.
            Dim whereBase As String = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

            ' Answering No leaves out decommissioned items. The filter excludes every item
            ' whose station SID equals FunzioniRentador.GUID_POSTAZIONE_SCARICO_250. Answering
            ' Yes adds no filter, so those items stay in the list.
            If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                ' The condition starts with " and" so it extends the organization filter. When the
                ' user answers Yes, whereBase stays a single condition.
                whereBase = whereBase & " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
            End If

            ' Both strings receive the from and where text only after the second prompt has
            ' settled the where clause, so the decommissioned filter is either in both queries or
            ' in neither.
            queryConto = queryConto & queryBase & whereBase
            commandText = commandText & queryBase & whereBase

            ' Both layouts build this same title, so the title alone does not tell a 301 export
            ' from a 302 one.
            Dim Titolo As String = My.Resources.Elenco_oggetti_hardware_per_esportazione_Organizzazione & " " & NomeOrganizzazione

            ' The method runs no SQL itself. It passes the server, database, the control's
            ' connection timeout, the count query, the data query and the title to whatever
            ' handles this event. If no handler is attached, the prompts are still shown but
            ' nothing further happens.
            RaiseEvent RichiestaQueryEsportaOrganizzazione301(MyServer, MyDatabase, ConnectionTimeOut_internal, queryConto, commandText, Titolo)

        End If

    End Sub

    ''' <summary>
    ''' Produces the 302 export, with the same prompts, filter and event flow as
    ''' EsportaOrganizzazione301. It adds the organization SID, station cost-centre SIDs, three flag
    ''' descriptions and notes for both station and hardware, core and virtual CPU counts, and IMEI,
    ''' PUK and MSISDN. In this layout, cost centres come back only as SIDs from Hardware and
    ''' Postazioni.
    ''' </summary>
    Public Sub EsportaOrganizzazione302(ByRef NodoSelezionato As TreeNode)

        ' These are the same late-bound reads of the node's Tag as in the 301 export, and they
        ' fail the same way if any member is absent.
        Dim MyServer As String = CStr(NodoSelezionato.Tag.NomeServer)
        Dim MyDatabase As String = CStr(NodoSelezionato.Tag.NomeDataBase)
        Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
        Dim NomeOrganizzazione As String = NodoSelezionato.Text

        ' Declining here returns without building anything or raising
        ' RichiestaQueryEsportaOrganizzazione302.
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            Dim commandText As String = "Select Organizzazioni.SIDOrganizzazione,"
            commandText = commandText & " Organizzazioni.DescrizioneOrganizzazione,"
            commandText = commandText & " Aree.SIDArea,"
            commandText = commandText & " Aree.DescrizioneArea,"
            commandText = commandText & " Siti.DescrizioneSito,"
            commandText = commandText & " Buildings.DescrizioneBuilding,"
            commandText = commandText & " Piani.DescrizionePiano,"
            commandText = commandText & " Rooms.DescrizioneRoom,"
            commandText = commandText & " Postazioni.SIDPostazione,"
            commandText = commandText & " Postazioni.DescrizionePostazione,"
            commandText = commandText & " Postazioni.Telefono,"
            commandText = commandText & " Postazioni.Telefono2,"
            commandText = commandText & " Postazioni.TelefonoMobile,"
            commandText = commandText & " Postazioni.TelefonoFax,"
            commandText = commandText & " Postazioni.TelefonoAbitazione,"
            commandText = commandText & " Postazioni.TelefonoAbitazione2,"
            commandText = commandText & " Postazioni.EMail,"
            commandText = commandText & " suser_sname(Postazioni.SIDUtenteDominioAssociato),"
            ' Station cost-centre keys are returned as raw SIDs. This layout joins no cost-centre
            ' table, so no description is available for these or for the hardware cost-centre SIDs
            ' further down.
            commandText = commandText & " Postazioni.SIDCentroCosto,"
            commandText = commandText & " Postazioni.SIDCentroSubCosto,"
            commandText = commandText & " Postazioni.SIDCentroSubSubCosto,"
            ' Each station flag contributes two columns. The first is its type description from
            ' the matching joined TipiFlagNPostazione table, and the second is the free-text note
            ' stored on the station.
            commandText = commandText & " TipiFlag1Postazione.DescrizioneFlag1Postazione,"
            commandText = commandText & " Postazioni.NoteFlag1Postazione,"
            commandText = commandText & " TipiFlag2Postazione.DescrizioneFlag2Postazione,"
            commandText = commandText & " Postazioni.NoteFlag2Postazione,"
            commandText = commandText & " TipiFlag3Postazione.DescrizioneFlag3Postazione,"
            commandText = commandText & " Postazioni.NoteFlag3Postazione,"
            commandText = commandText & " NotePostazione,"
            commandText = commandText & " TipiHardware.DescrizioneTipoHardware,"
            commandText = commandText & " ProduttoriHardware.DescrizioneProduttore,"
            commandText = commandText & " ModelliHardware.DescrizioneModello,"
            commandText = commandText & " ModelliHardware.PartNumber,"
            commandText = commandText & " ModelliHardware.NoteModello,"
            commandText = commandText & " Hardware.SIDCentroCosto,"
            commandText = commandText & " Hardware.SIDCentroSubCosto,"
            commandText = commandText & " Hardware.SIDCentroSubSubCosto,"
            commandText = commandText & " Contratti.DescrizioneContratto,"
            commandText = commandText & " ContrattiTipiPriorità.DescrizionePriorità,"
            commandText = commandText & " ContrattiTipiCopertura.DescrizioneCopertura,"
            commandText = commandText & " Fornitori.DescrizioneFornitore,"
            commandText = commandText & " GruppiSupporto.DescrizioneGruppoSupporto,"
            commandText = commandText & " Hardware.SIDTipoHardware,"
            commandText = commandText & " Hardware.SIDContratto,"
            commandText = commandText & " Hardware.SIDPriorità,"
            commandText = commandText & " Hardware.SIDCopertura,"
            commandText = commandText & " Hardware.SIDFornitore,"
            commandText = commandText & " Hardware.SIDGruppoSupporto,"
            commandText = commandText & " Hardware.NumeroBolla,"
            commandText = commandText & " Hardware.DataBolla,"
            commandText = commandText & " Hardware.DataDecorrenzaGaranzia,"
            commandText = commandText & " Hardware.DurataGaranziaMesi,"
            commandText = commandText & " Hardware.DescrizioneHardware,"
            commandText = commandText & " Hardware.AttivaAssistenzaHardware,"
            commandText = commandText & " Hardware.AttivaAggiornamentoAutomatico,"
            commandText = commandText & " Hardware.NomeNetBIOS,"
            commandText = commandText & " Hardware.LoginUtente,"
            commandText = commandText & " Hardware.NomeUtente,"
            commandText = commandText & " Hardware.DominioWorkgroup,"
            commandText = commandText & " Hardware.NomeSistemaOperativo,"
            commandText = commandText & " Hardware.VersioneSistemaOperativo,"
            commandText = commandText & " Hardware.ServicePackSistemaOperativo,"
            commandText = commandText & " Hardware.LinguaSistemaOperativo,"
            commandText = commandText & " Hardware.RAM,"
            commandText = commandText & " Hardware.TipoCPU,"
            commandText = commandText & " Hardware.NumeroCPU,"
            commandText = commandText & " Hardware.NumeroCore,"
            commandText = commandText & " Hardware.NumeroVCPU,"
            commandText = commandText & " Hardware.VelocitàCPU,"
            commandText = commandText & " Hardware.IndirizzoMAC,"
            commandText = commandText & " Hardware.IndirizzoIPv4,"
            commandText = commandText & " Hardware.IndirizzoIPv6,"
            commandText = commandText & " Hardware.Matricola,"
            commandText = commandText & " Hardware.SerialNumber,"
            commandText = commandText & " Hardware.UUID,"
            commandText = commandText & " Hardware.VersioneBIOS,"
            commandText = commandText & " Hardware.DataBIOS,"
            commandText = commandText & " Hardware.PasswordBIOS,"
            commandText = commandText & " Hardware.IMEI,"
            commandText = commandText & " Hardware.PUK,"
            commandText = commandText & " Hardware.MSISDN,"
            ' Hardware flags follow the same pattern as the station flags: a type description from
            ' TipiFlagNHardware, then the note stored on the hardware row.
            commandText = commandText & " TipiFlag1Hardware.DescrizioneFlag1Hardware,"
            commandText = commandText & " Hardware.NoteFlag1Hardware,"
            commandText = commandText & " TipiFlag2Hardware.DescrizioneFlag2Hardware,"
            commandText = commandText & " Hardware.NoteFlag2Hardware,"
            commandText = commandText & " TipiFlag3Hardware.DescrizioneFlag3Hardware,"
            commandText = commandText & " Hardware.NoteFlag3Hardware,"
            commandText = commandText & " Hardware.Note"

            Dim queryConto As String = "Select count(*) as NumeroRecord"

            ' This is the 301 join chain without the three cost-centre tables, so missing
            ' cost-centre rows no longer exclude hardware. The six flag-type inner joins at the
            ' end add their own condition instead. Each item's three hardware flags, and its
            ' station's three flags, must each match a type row, or the item drops out of both the
            ' count and the list.
            Dim queryBase As String = " from Hardware"
            queryBase = queryBase & " inner join Organizzazioni"
            queryBase = queryBase & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            queryBase = queryBase & " inner join Postazioni"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
            queryBase = queryBase & " inner join Aree"
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDArea = Aree.SIDArea)"
            queryBase = queryBase & " inner join Siti"
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDArea = Siti.SIDArea"
            queryBase = queryBase & "   and Postazioni.SIDSito = Siti.SIDSito)"
            queryBase = queryBase & " inner join Buildings"
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDArea = Buildings.SIDArea"
            queryBase = queryBase & "   and Postazioni.SIDSito = Buildings.SIDSito"
            queryBase = queryBase & "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)"
            queryBase = queryBase & " inner join Piani"
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDArea = Piani.SIDArea"
            queryBase = queryBase & "   and Postazioni.SIDSito = Piani.SIDSito"
            queryBase = queryBase & "   and Postazioni.SIDBuilding = Piani.SIDBuilding"
            queryBase = queryBase & "   and Postazioni.SIDPiano = Piani.SIDPiano)"
            queryBase = queryBase & " inner join Rooms"
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDArea = Rooms.SIDArea"
            queryBase = queryBase & "   and Postazioni.SIDSito = Rooms.SIDSito"
            queryBase = queryBase & "   and Postazioni.SIDBuilding = Rooms.SIDBuilding"
            queryBase = queryBase & "   and Postazioni.SIDPiano = Rooms.SIDPiano"
            queryBase = queryBase & "   and Postazioni.SIDRoom = Rooms.SIDRoom)"
            queryBase = queryBase & " inner join TipiHardware"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)"
            queryBase = queryBase & " inner join ProduttoriHardware"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            queryBase = queryBase & "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)"
            queryBase = queryBase & " inner join ModelliHardware"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            queryBase = queryBase & "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            queryBase = queryBase & "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)"
            queryBase = queryBase & " inner join Contratti"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = Contratti.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDContratto = Contratti.SIDContratto)"
            queryBase = queryBase & " inner join ContrattiTipiPriorità"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDContratto = ContrattiTipiPriorità.SIDContratto"
            queryBase = queryBase & "   and Hardware.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)"
            queryBase = queryBase & " inner join ContrattiTipiCopertura"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDContratto = ContrattiTipiCopertura.SIDContratto"
            queryBase = queryBase & "   and Hardware.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)"
            queryBase = queryBase & " inner join Fornitori"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDFornitore = Fornitori.SIDFornitore)"
            queryBase = queryBase & " inner join GruppiSupporto"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"
            queryBase = queryBase & " inner join TipiFlag1Hardware"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = TipiFlag1Hardware.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDFlag1Hardware = TipiFlag1Hardware.SIDFlag1Hardware)"
            queryBase = queryBase & " inner join TipiFlag2Hardware"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = TipiFlag2Hardware.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDFlag2Hardware = TipiFlag2Hardware.SIDFlag2Hardware)"
            queryBase = queryBase & " inner join TipiFlag3Hardware"
            queryBase = queryBase & "   on (Hardware.SIDOrganizzazione = TipiFlag3Hardware.SIDOrganizzazione"
            queryBase = queryBase & "   and Hardware.SIDFlag3Hardware = TipiFlag3Hardware.SIDFlag3Hardware)"
            ' Station flag types are joined through Postazioni on organization and flag SID. The
            ' hardware flag joins above are keyed off Hardware instead.
            queryBase = queryBase & " inner join TipiFlag1Postazione"
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = TipiFlag1Postazione.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDFlag1Postazione = TipiFlag1Postazione.SIDFlag1Postazione)"
            queryBase = queryBase & " inner join TipiFlag2Postazione"
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = TipiFlag2Postazione.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDFlag2Postazione = TipiFlag2Postazione.SIDFlag2Postazione)"
            queryBase = queryBase & " inner join TipiFlag3Postazione"
            queryBase = queryBase & "   on (Postazioni.SIDOrganizzazione = TipiFlag3Postazione.SIDOrganizzazione"
            queryBase = queryBase & "   and Postazioni.SIDFlag3Postazione = TipiFlag3Postazione.SIDFlag3Postazione)"

            ' This is the same quoted-GUID organization filter as in the 301 export, built before
            ' the decommissioned prompt can extend it.
            Dim whereBase As String = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

            ' This is asked only after the first confirmation. Answering No excludes items
            ' whose station SID equals FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.
            If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                whereBase = whereBase & " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
            End If

            ' The count and data queries again share one from and where text, so the count matches
            ' the row count of the wider 302 select list.
            queryConto = queryConto & queryBase & whereBase
            commandText = commandText & queryBase & whereBase

            Dim Titolo As String = My.Resources.Elenco_oggetti_hardware_per_esportazione_Organizzazione & " " & NomeOrganizzazione

            ' This event is raised with the same argument order as the 301 event. A handler
            ' written for one layout must not assume the other's columns, because the two select
            ' lists differ in length and order.
            RaiseEvent RichiestaQueryEsportaOrganizzazione302(MyServer, MyDatabase, ConnectionTimeOut_internal, queryConto, commandText, Titolo)

        End If

    End Sub

#End Region

End Class
