''' <summary>
''' Produces the SQL Server scripts for a view of the hardware placed in workstations whose
''' associated domain user is the current login, along with descriptions from its lookup tables. The
''' constructor records the view as created in schema 3.0.0 and removed in 3.5.0. Two body builders
''' hold the 3.0.0 and 3.0.2 definitions. Each matching ScriptServicePack method puts CREATE VIEW
''' and the object name in front of its body, so every body has to start with AS. ScriptGrant
''' returns the permission statements as a script separate from the creation script.
''' </summary>
Public Class View_VWElencoHardwareInPostazioniMie_ELIMINATA
	Inherits ElementoDatabaseGenerico


	''' <summary>
	''' Sets the inherited descriptors after the base constructor has received the schema version;
	''' the name set here is the one that the grant and creation scripts place inside [dbo].[...].
	''' </summary>
	Public Sub New(VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		TipoOggetto_inherited = StoredProcedures.TipoOggetto.VIEW
		NomeOggetto_inherited = "VWElencoHardwareInPostazioniMie"
		VersioneDiCreazione_inherited = New Version(3, 0, 0)
		' Together with the 3.0.0 creation version, the 3.5.0 removal version bounds the schema
		' range in which this view exists; the two 3.5.0 views in this document begin at that same
		' number.
		VersioneDiEliminazione_inherited = New Version(3, 5, 0)
	End Sub


	''' <summary>
	''' Returns two grant statements in one string, each naming the object as [dbo].[NomeOggetto].
	''' </summary>
	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Dim sb As New System.Text.StringBuilder
			' Public users may only read the definition; select is granted to LanleRix operators
			' alone. The two statements are separated by a bare vbCr.
			sb.Append("grant view definition on [dbo].[" & NomeOggetto & "] to [" & StoredProcedures.FunzioniComuni35.UtentiPublic & "]" & vbCr)
			' No separator follows this last statement, so any statement appended after it needs
			' its own leading vbCr.
			sb.Append("grant select on [dbo].[" & NomeOggetto & "] to [" & StoredProcedures.FunzioniComuni35.OperatoriLanleRix & "]")
			Return sb.ToString
		End Get
	End Property


	''' <summary>
	''' Builds only the text that follows the view name for schema 3.0.0: AS and then the select.
	''' Every fragment starts with a space so that consecutive appends never fuse tokens, as with
	''' 'DataBIOS' followed by ' from Hardware'. A column added anywhere except at the end needs a
	''' trailing comma, and the last column must have none.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
		Dim sb As New System.Text.StringBuilder

		sb.Append(" AS")
		sb.Append(" select Hardware.SIDOrganizzazione,")
		sb.Append("   Hardware.SIDHardware,")
		sb.Append("   Hardware.SIDPostazione,")
		sb.Append("   Hardware.SIDTipoHardware,")
		sb.Append("   TipiHardware.TipoIcona,")
		sb.Append("   TipiHardware.DescrizioneTipoHardware,")
		sb.Append("   Hardware.SIDProduttoreHardware,")
		sb.Append("   ProduttoriHardware.DescrizioneProduttore,")
		sb.Append("   Hardware.SIDModelloHardware,")
		sb.Append("   ModelliHardware.DescrizioneModello,")
		sb.Append("   Hardware.SIDCentroCosto,")
		sb.Append("   CentriCosto.DescrizioneCentroCosto,")
		sb.Append("   Hardware.SIDCentroSubCosto,")
		sb.Append("   CentriSubCosto.DescrizioneCentroSubCosto,")
		sb.Append("   Hardware.SIDCentroSubSubCosto,")
		sb.Append("   CentriSubSubCosto.DescrizioneCentroSubSubCosto,")
		sb.Append("   Hardware.SIDContratto,")
		sb.Append("   Contratti.DescrizioneContratto,")
		sb.Append("   Contratti.TipoContratto,")
		sb.Append("   Contratti.DataScadenzaContratto,")
		sb.Append("   Contratti.NumeroTicketMax,")
		sb.Append("   Contratti.NumeroTicketUsati,")
		sb.Append("   Hardware.SIDCopertura,")
		sb.Append("   ContrattiTipiCopertura.DescrizioneCopertura,")
		sb.Append("   Hardware.SIDPriorità,")
		sb.Append("   ContrattiTipiPriorità.DescrizionePriorità,")
		sb.Append("   ContrattiTipiPriorità.MinutiResponse,")
		sb.Append("   ContrattiTipiPriorità.MinutiFix,")
		sb.Append("   Hardware.SIDFornitore,")
		sb.Append("   Fornitori.DescrizioneFornitore,")
		sb.Append("   Hardware.SIDGruppoSupporto,")
		sb.Append("   GruppiSupporto.DescrizioneGruppoSupporto,")
		sb.Append("   Hardware.DominioWorkgroup,")
		sb.Append("   Hardware.NomeNetBIOS,")
		sb.Append("   Hardware.DataDecorrenzaGaranzia,")
		sb.Append("   Hardware.DurataGaranziaMesi,")
		sb.Append("   Hardware.DescrizioneHardware,")
		sb.Append("   Hardware.NomeSistemaOperativo,")
		sb.Append("   Hardware.VersioneSistemaOperativo,")
		sb.Append("   Hardware.ServicePackSistemaOperativo,")
		sb.Append("   Hardware.LinguaSistemaOperativo,")
		sb.Append("   Hardware.RAM,")
		sb.Append("   Hardware.TipoCPU,")
		sb.Append("   Hardware.NumeroCPU,")
		sb.Append("   Hardware.VelocitàCPU,")
		sb.Append("   Hardware.Matricola,")
		sb.Append("   Hardware.SerialNumber,")
		sb.Append("   Hardware.UUID,")
		sb.Append("   Hardware.VersioneBIOS,")
		sb.Append("   Hardware.DataBIOS")
		' Hardware drives the query. Every join below is inner, so a hardware row appears only
		' when each lookup finds a match, and a NULL foreign key never matches, which drops the
		' row.
		sb.Append(" from Hardware")
		sb.Append(" inner join Postazioni")
		' Every join also matches SIDOrganizzazione, so a lookup never pairs rows from different
		' organizations even when the other SID values are equal.
		sb.Append("   on Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDPostazione = Postazioni.SIDPostazione")
		sb.Append(" inner join TipiHardware")
		sb.Append("   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware")
		' Manufacturers are keyed under a hardware type. Hardware with type 2 and manufacturer 5
		' is dropped if ProduttoriHardware holds only type 1 with manufacturer 5.
		sb.Append(" inner join ProduttoriHardware")
		sb.Append("   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware")
		sb.Append("   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware")
		' Models are matched on the full key chain of type, manufacturer and model, so a model is
		' found only under the manufacturer and type that the hardware row itself carries.
		sb.Append(" inner join ModelliHardware")
		sb.Append("   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware")
		sb.Append("   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware")
		sb.Append("   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware")
		sb.Append(" inner join CentriCosto")
		sb.Append("   on Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto")
		' Cost-centre levels nest: the sub-centre is matched within its centre, and the
		' sub-sub-centre is matched within both.
		sb.Append(" inner join CentriSubCosto")
		sb.Append("   on Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDCentroCosto = CentriSubCosto.SIDCentroCosto")
		sb.Append("   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto")
		sb.Append(" inner join CentriSubSubCosto")
		sb.Append("   on Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDCentroCosto = CentriSubSubCosto.SIDCentroCosto")
		sb.Append("   and Hardware.SIDCentroSubCosto = CentriSubSubCosto.SIDCentroSubCosto")
		sb.Append("   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto")
		sb.Append(" inner join Contratti")
		sb.Append("   on Hardware.SIDOrganizzazione = Contratti.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDContratto = Contratti.SIDContratto")
		' Coverage and priority types are scoped by contract. Changing a hardware row's
		' SIDContratto without also changing SIDCopertura and SIDPriorità to values defined for
		' the new contract removes the row from the view.
		sb.Append(" inner join ContrattiTipiCopertura")
		sb.Append("   on Hardware.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDContratto = ContrattiTipiCopertura.SIDContratto")
		sb.Append("   and Hardware.SIDCopertura = ContrattiTipiCopertura.SIDCopertura")
		sb.Append(" inner join ContrattiTipiPriorità")
		sb.Append("   on Hardware.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDContratto = ContrattiTipiPriorità.SIDContratto")
		sb.Append("   and Hardware.SIDPriorità = ContrattiTipiPriorità.SIDPriorità")
		sb.Append(" inner join Fornitori")
		sb.Append("   on Hardware.SIDOrganizzazione = Fornitori.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDFornitore = Fornitori.SIDFornitore")
		sb.Append(" inner join GruppiSupporto")
		sb.Append("   on Hardware.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto")
		' suser_sid() returns the security identifier of the login running the query, so the rows
		' returned depend on who selects from the view and no parameter is involved.
		sb.Append(" where Postazioni.SIDUtenteDominioAssociato = suser_sid()")

		Return sb.ToString
	End Function


	''' <summary>
	''' Full 3.0.0 creation statement. The leading space here and the ' AS' that opens the body
	''' produce 'CREATE VIEW [dbo].[VWElencoHardwareInPostazioniMie] AS select ...'.
	''' </summary>
	Public Overrides Function ScriptServicePack_3_0_0() As String
		Dim sb As New System.Text.StringBuilder
		sb.Append(" CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0)
		Return sb.ToString
	End Function


	''' <summary>
	''' The 3.0.2 body keeps the joins and the filter of 3.0.0 and adds three flag lookups. It adds
	''' columns such as NumeroBolla, DataUltimaLogin, IndirizzoMAC, NumeroCore and IMEI, and moves
	''' DominioWorkgroup and NomeNetBIOS after DescrizioneHardware, so the column order differs from
	''' 3.0.0.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
		Dim sb As New System.Text.StringBuilder

		sb.Append(" AS")
		sb.Append(" select Hardware.SIDOrganizzazione,")
		sb.Append("   Hardware.SIDHardware,")
		sb.Append("   Hardware.SIDPostazione,")
		sb.Append("   Hardware.SIDTipoHardware,")
		sb.Append("   TipiHardware.TipoIcona,")
		sb.Append("   TipiHardware.DescrizioneTipoHardware,")
		sb.Append("   Hardware.SIDProduttoreHardware,")
		sb.Append("   ProduttoriHardware.DescrizioneProduttore,")
		sb.Append("   Hardware.SIDModelloHardware,")
		sb.Append("   ModelliHardware.DescrizioneModello,")
		sb.Append("   Hardware.SIDCentroCosto,")
		sb.Append("   CentriCosto.DescrizioneCentroCosto,")
		sb.Append("   Hardware.SIDCentroSubCosto,")
		sb.Append("   CentriSubCosto.DescrizioneCentroSubCosto,")
		sb.Append("   Hardware.SIDCentroSubSubCosto,")
		sb.Append("   CentriSubSubCosto.DescrizioneCentroSubSubCosto,")
		sb.Append("   Hardware.SIDContratto,")
		sb.Append("   Contratti.DescrizioneContratto,")
		sb.Append("   Contratti.TipoContratto,")
		sb.Append("   Contratti.DataScadenzaContratto,")
		sb.Append("   Contratti.NumeroTicketMax,")
		sb.Append("   Contratti.NumeroTicketUsati,")
		sb.Append("   Hardware.SIDCopertura,")
		sb.Append("   ContrattiTipiCopertura.DescrizioneCopertura,")
		sb.Append("   Hardware.SIDPriorità,")
		sb.Append("   ContrattiTipiPriorità.DescrizionePriorità,")
		sb.Append("   ContrattiTipiPriorità.MinutiResponse,")
		sb.Append("   ContrattiTipiPriorità.MinutiFix,")
		sb.Append("   Hardware.SIDFornitore,")
		sb.Append("   Fornitori.DescrizioneFornitore,")
		sb.Append("   Hardware.SIDGruppoSupporto,")
		sb.Append("   GruppiSupporto.DescrizioneGruppoSupporto,")
		sb.Append("   Hardware.NumeroBolla,")
		sb.Append("   Hardware.DataBolla,")
		sb.Append("   Hardware.DataDecorrenzaGaranzia,")
		sb.Append("   Hardware.DurataGaranziaMesi,")
		sb.Append("   Hardware.DescrizioneHardware,")
		sb.Append("   Hardware.DataUltimoAggiornamentoAutomatico,")
		sb.Append("   Hardware.DominioWorkgroup,")
		sb.Append("   Hardware.NomeNetBIOS,")
		sb.Append("   Hardware.DataUltimaLogin,")
		sb.Append("   Hardware.LoginUtente,")
		sb.Append("   Hardware.NomeUtente,")
		sb.Append("   Hardware.NomeSistemaOperativo,")
		sb.Append("   Hardware.VersioneSistemaOperativo,")
		sb.Append("   Hardware.ServicePackSistemaOperativo,")
		sb.Append("   Hardware.LinguaSistemaOperativo,")
		sb.Append("   Hardware.RAM,")
		sb.Append("   Hardware.TipoCPU,")
		sb.Append("   Hardware.NumeroCPU,")
		sb.Append("   Hardware.NumeroCore,")
		sb.Append("   Hardware.NumeroVCPU,")
		sb.Append("   Hardware.VelocitàCPU,")
		sb.Append("   Hardware.IndirizzoMAC,")
		sb.Append("   Hardware.IndirizzoIPv4,")
		sb.Append("   Hardware.IndirizzoIPv6,")
		sb.Append("   Hardware.Matricola,")
		sb.Append("   Hardware.SerialNumber,")
		sb.Append("   Hardware.UUID,")
		sb.Append("   Hardware.Note,")
		sb.Append("   Hardware.VersioneBIOS,")
		sb.Append("   Hardware.DataBIOS,")
		' Each flag contributes three columns in this order: its SID, its notes, and the
		' description from its own lookup table.
		sb.Append("   Hardware.SIDFlag1Hardware,")
		sb.Append("   Hardware.NoteFlag1Hardware,")
		sb.Append("   TipiFlag1Hardware.DescrizioneFlag1Hardware,")
		sb.Append("   Hardware.SIDFlag2Hardware,")
		sb.Append("   Hardware.NoteFlag2Hardware,")
		sb.Append("   TipiFlag2Hardware.DescrizioneFlag2Hardware,")
		sb.Append("   Hardware.SIDFlag3Hardware,")
		sb.Append("   Hardware.NoteFlag3Hardware,")
		sb.Append("   TipiFlag3Hardware.DescrizioneFlag3Hardware,")
		sb.Append("   Hardware.IMEI,")
		sb.Append("   Hardware.PUK,")
		sb.Append("   Hardware.MSISDN")
		sb.Append(" from Hardware")
		sb.Append(" inner join Postazioni")
		sb.Append("   on Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDPostazione = Postazioni.SIDPostazione")
		sb.Append(" inner join TipiHardware")
		sb.Append("   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware")
		sb.Append(" inner join ProduttoriHardware")
		sb.Append("   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware")
		sb.Append("   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware")
		sb.Append(" inner join ModelliHardware")
		sb.Append("   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware")
		sb.Append("   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware")
		sb.Append("   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware")
		sb.Append(" inner join CentriCosto")
		sb.Append("   on Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto")
		sb.Append(" inner join CentriSubCosto")
		sb.Append("   on Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDCentroCosto = CentriSubCosto.SIDCentroCosto")
		sb.Append("   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto")
		sb.Append(" inner join CentriSubSubCosto")
		sb.Append("   on Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDCentroCosto = CentriSubSubCosto.SIDCentroCosto")
		sb.Append("   and Hardware.SIDCentroSubCosto = CentriSubSubCosto.SIDCentroSubCosto")
		sb.Append("   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto")
		sb.Append(" inner join Contratti")
		sb.Append("   on Hardware.SIDOrganizzazione = Contratti.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDContratto = Contratti.SIDContratto")
		sb.Append(" inner join ContrattiTipiCopertura")
		sb.Append("   on Hardware.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDContratto = ContrattiTipiCopertura.SIDContratto")
		sb.Append("   and Hardware.SIDCopertura = ContrattiTipiCopertura.SIDCopertura")
		sb.Append(" inner join ContrattiTipiPriorità")
		sb.Append("   on Hardware.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDContratto = ContrattiTipiPriorità.SIDContratto")
		sb.Append("   and Hardware.SIDPriorità = ContrattiTipiPriorità.SIDPriorità")
		sb.Append(" inner join Fornitori")
		sb.Append("   on Hardware.SIDOrganizzazione = Fornitori.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDFornitore = Fornitori.SIDFornitore")
		sb.Append(" inner join GruppiSupporto")
		sb.Append("   on Hardware.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto")
		' Because of these three inner joins, a 3.0.2 hardware row drops out when any of its three
		' flag SIDs has no matching entry, a condition that the 3.0.0 body does not impose.
		sb.Append(" inner join TipiFlag1Hardware")
		sb.Append("   on Hardware.SIDOrganizzazione = TipiFlag1Hardware.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDFlag1Hardware = TipiFlag1Hardware.SIDFlag1Hardware")
		sb.Append(" inner join TipiFlag2Hardware")
		sb.Append("   on Hardware.SIDOrganizzazione = TipiFlag2Hardware.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDFlag2Hardware = TipiFlag2Hardware.SIDFlag2Hardware")
		sb.Append(" inner join TipiFlag3Hardware")
		sb.Append("   on Hardware.SIDOrganizzazione = TipiFlag3Hardware.SIDOrganizzazione")
		sb.Append("   and Hardware.SIDFlag3Hardware = TipiFlag3Hardware.SIDFlag3Hardware")
		' The filter is unchanged from 3.0.0, so the set of rows differs between versions only
		' through the added flag joins.
		sb.Append(" where Postazioni.SIDUtenteDominioAssociato = suser_sid()")

		Return sb.ToString
	End Function


	''' <summary>
	''' The 3.0.2 creation statement is built the same way as the 3.0.0 one, from the 3.0.2 body.
	''' </summary>
	Public Overrides Function ScriptServicePack_3_0_2() As String
		Dim sb As New System.Text.StringBuilder
		sb.Append(" CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_2)
		Return sb.ToString
	End Function


End Class
