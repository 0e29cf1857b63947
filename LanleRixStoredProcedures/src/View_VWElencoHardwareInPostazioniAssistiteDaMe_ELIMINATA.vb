'===============================================================================
Public Class View_VWElencoHardwareInPostazioniAssistiteDaMe_ELIMINATA : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)

		MyBase.New(VersioneSchema)

		' Constructor order matters: the base is built from the schema version first, then the
		' inherited fields are set, so the object type, name and version bounds are filled in
		' before any script below reads them.
		TipoOggetto_inherited = TipoOggetto.VIEW
		NomeOggetto_inherited = "VWElencoHardwareInPostazioniAssistiteDaMe"

		' The view is created at schema 3.0.1 and marked removed from 3.5.0. Only the 3.0.1 and
		' 3.0.2 script pairs are overridden here, so those two versions are the only definitions
		' this class itself supplies.
		VersioneDiCreazione_inherited = New Version(3, 0, 1)
		VersioneDiEliminazione_inherited = New Version(3, 5, 0)

	End Sub

	''' <summary>
	''' Builds the permission statements for the view from the same object name that the CREATE
	''' scripts use.
	''' </summary>
	Public Overrides ReadOnly Property ScriptGrant As String
		Get

			Dim Script As String

			' vbCr puts the two grants on separate lines of one string. Anyone in
			' FunzioniComuni35.UtentiPublic may see the view's definition, but only
			' FunzioniComuni35.OperatoriLanleRix gets select on its rows.
			Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
			Script &= "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.OperatoriLanleRix & "]"

			Return Script

		End Get
	End Property

	''' <summary>
	''' Returns only the body of the 3.0.1 view, from " AS" to the where clause.
	''' ScriptServicePack_3_0_1 puts the CREATE VIEW header in front of it.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_0_1() As String

		' Script starts as Nothing, which VB string concatenation treats as empty, so the first
		' append yields just " AS".
		Dim Script As String

		' Every fragment begins with a space so the pieces never run together. Dropping that
		' space, for example before "from", would merge two keywords and break the SQL.
		Script &= " AS"
		Script &= " select Hardware.SIDOrganizzazione,"
		Script &= "   Hardware.SIDHardware,"
		Script &= "   Hardware.SIDPostazione,"
		Script &= "   Hardware.SIDTipoHardware,"
		Script &= "   TipiHardware.TipoIcona,"
		Script &= "   TipiHardware.DescrizioneTipoHardware,"
		Script &= "   Hardware.SIDProduttoreHardware,"
		Script &= "   ProduttoriHardware.DescrizioneProduttore,"
		Script &= "   Hardware.SIDModelloHardware,"
		Script &= "   ModelliHardware.DescrizioneModello,"
		Script &= "   Hardware.SIDCentroCosto,"
		Script &= "   CentriCosto.DescrizioneCentroCosto,"
		Script &= "   Hardware.SIDCentroSubCosto,"
		Script &= "   CentriSubCosto.DescrizioneCentroSubCosto,"
		Script &= "   Hardware.SIDCentroSubSubCosto,"
		Script &= "   CentriSubSubCosto.DescrizioneCentroSubSubCosto,"
		Script &= "   Hardware.SIDContratto,"
		Script &= "   Contratti.DescrizioneContratto,"
		Script &= "   Contratti.TipoContratto,"
		Script &= "   Contratti.DataScadenzaContratto,"
		Script &= "   Contratti.NumeroTicketMax,"
		Script &= "   Contratti.NumeroTicketUsati,"
		Script &= "   Hardware.SIDCopertura,"
		Script &= "   ContrattiTipiCopertura.DescrizioneCopertura,"
		Script &= "   Hardware.SIDPriorità,"
		Script &= "   ContrattiTipiPriorità.DescrizionePriorità,"
		Script &= "   ContrattiTipiPriorità.MinutiResponse,"
		Script &= "   ContrattiTipiPriorità.MinutiFix,"
		Script &= "   Hardware.SIDFornitore,"
		Script &= "   Fornitori.DescrizioneFornitore,"
		Script &= "   Hardware.SIDGruppoSupporto,"
		Script &= "   GruppiSupporto.DescrizioneGruppoSupporto,"
		Script &= "   Hardware.DominioWorkgroup,"
		Script &= "   Hardware.NomeNetBIOS,"
		Script &= "   Hardware.DataDecorrenzaGaranzia,"
		Script &= "   Hardware.DurataGaranziaMesi,"
		Script &= "   Hardware.DescrizioneHardware,"
		Script &= "   Hardware.NomeSistemaOperativo,"
		Script &= "   Hardware.VersioneSistemaOperativo,"
		Script &= "   Hardware.ServicePackSistemaOperativo,"
		Script &= "   Hardware.LinguaSistemaOperativo,"
		Script &= "   Hardware.RAM,"
		Script &= "   Hardware.TipoCPU,"
		Script &= "   Hardware.NumeroCPU,"
		Script &= "   Hardware.VelocitàCPU,"
		Script &= "   Hardware.Matricola,"
		Script &= "   Hardware.SerialNumber,"
		Script &= "   Hardware.UUID,"
		Script &= "   Hardware.VersioneBIOS,"
		' DataBIOS is the last select column and has no trailing comma. A column added after it
		' must also add a comma here.
		Script &= "   Hardware.DataBIOS"
		Script &= " from Hardware"
		' Joining on both organisation and workstation keeps only hardware at workstations that
		' VWElencoPostazioniAssistiteDaMe returns. Hardware with no SIDPostazione match in that
		' view is dropped.
		Script &= " inner join VWElencoPostazioniAssistiteDaMe"
		Script &= "   on Hardware.SIDOrganizzazione = VWElencoPostazioniAssistiteDaMe.SIDOrganizzazione"
		Script &= "   and Hardware.SIDPostazione = VWElencoPostazioniAssistiteDaMe.SIDPostazione"
		' Every join is an inner join, so a hardware row appears only if each lookup finds a
		' match. For example, a row whose SIDFornitore has no Fornitori entry in its organisation
		' is left out entirely, rather than shown with a null supplier.
		Script &= " inner join TipiHardware"
		Script &= "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
		Script &= "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
		' The lookup keys nest: a manufacturer is matched by type and manufacturer, and a model by
		' type, manufacturer and model. A model ID that belongs to another manufacturer will not
		' match.
		Script &= " inner join ProduttoriHardware"
		Script &= "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
		Script &= "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
		Script &= "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
		Script &= " inner join ModelliHardware"
		Script &= "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
		Script &= "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
		Script &= "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
		Script &= "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
		' Cost centres form a three-level chain. The sub-centre is keyed by centre plus
		' sub-centre, and the sub-sub-centre by all three IDs, so each level must sit under the
		' hardware's parent level.
		Script &= " inner join CentriCosto"
		Script &= "   on Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione"
		Script &= "   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto"
		Script &= " inner join CentriSubCosto"
		Script &= "   on Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione"
		Script &= "   and Hardware.SIDCentroCosto = CentriSubCosto.SIDCentroCosto"
		Script &= "   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto"
		Script &= " inner join CentriSubSubCosto"
		Script &= "   on Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione"
		Script &= "   and Hardware.SIDCentroCosto = CentriSubSubCosto.SIDCentroCosto"
		Script &= "   and Hardware.SIDCentroSubCosto = CentriSubSubCosto.SIDCentroSubCosto"
		Script &= "   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto"
		Script &= " inner join Contratti"
		Script &= "   on Hardware.SIDOrganizzazione = Contratti.SIDOrganizzazione"
		Script &= "   and Hardware.SIDContratto = Contratti.SIDContratto"
		' Coverage and priority are keyed by contract as well. The coverage and priority stored on
		' the hardware must therefore belong to its own SIDContratto, or the row disappears.
		Script &= " inner join ContrattiTipiCopertura"
		Script &= "   on Hardware.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione"
		Script &= "   and Hardware.SIDContratto = ContrattiTipiCopertura.SIDContratto"
		Script &= "   and Hardware.SIDCopertura = ContrattiTipiCopertura.SIDCopertura"
		Script &= " inner join ContrattiTipiPriorità"
		Script &= "   on Hardware.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione"
		Script &= "   and Hardware.SIDContratto = ContrattiTipiPriorità.SIDContratto"
		Script &= "   and Hardware.SIDPriorità = ContrattiTipiPriorità.SIDPriorità"
		Script &= " inner join Fornitori"
		Script &= "   on Hardware.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
		Script &= "   and Hardware.SIDFornitore = Fornitori.SIDFornitore"
		Script &= " inner join GruppiSupporto"
		Script &= "   on Hardware.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
		Script &= "   and Hardware.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto"
		' suser_sid() is the SID of the login running the query, so the same view returns
		' different rows to each caller. Someone assisting no workstations gets an empty result.
		Script &= " where VWElencoPostazioniAssistiteDaMe.SIDUtenteAssistente = suser_sid()"

		Return Script

	End Function

	''' <summary>
	''' Puts the CREATE VIEW header in front of the 3.0.1 body. The header ends without a space, and
	''' the body supplies one with its leading " AS".
	''' </summary>
	Public Overrides Function ScriptServicePack_3_0_1() As String

		Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_1()

	End Function

	''' <summary>
	''' The 3.0.2 body keeps the same joins and filter as 3.0.1, adds columns, and adds three flag
	''' lookups.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_0_2() As String

		Dim Script As String

		Script &= " AS"
		Script &= " select Hardware.SIDOrganizzazione,"
		Script &= "   Hardware.SIDHardware,"
		Script &= "   Hardware.SIDPostazione,"
		Script &= "   Hardware.SIDTipoHardware,"
		Script &= "   TipiHardware.TipoIcona,"
		Script &= "   TipiHardware.DescrizioneTipoHardware,"
		Script &= "   Hardware.SIDProduttoreHardware,"
		Script &= "   ProduttoriHardware.DescrizioneProduttore,"
		Script &= "   Hardware.SIDModelloHardware,"
		Script &= "   ModelliHardware.DescrizioneModello,"
		Script &= "   Hardware.SIDCentroCosto,"
		Script &= "   CentriCosto.DescrizioneCentroCosto,"
		Script &= "   Hardware.SIDCentroSubCosto,"
		Script &= "   CentriSubCosto.DescrizioneCentroSubCosto,"
		Script &= "   Hardware.SIDCentroSubSubCosto,"
		Script &= "   CentriSubSubCosto.DescrizioneCentroSubSubCosto,"
		Script &= "   Hardware.SIDContratto,"
		Script &= "   Contratti.DescrizioneContratto,"
		Script &= "   Contratti.TipoContratto,"
		Script &= "   Contratti.DataScadenzaContratto,"
		Script &= "   Contratti.NumeroTicketMax,"
		Script &= "   Contratti.NumeroTicketUsati,"
		Script &= "   Hardware.SIDCopertura,"
		Script &= "   ContrattiTipiCopertura.DescrizioneCopertura,"
		Script &= "   Hardware.SIDPriorità,"
		Script &= "   ContrattiTipiPriorità.DescrizionePriorità,"
		Script &= "   ContrattiTipiPriorità.MinutiResponse,"
		Script &= "   ContrattiTipiPriorità.MinutiFix,"
		Script &= "   Hardware.SIDFornitore,"
		Script &= "   Fornitori.DescrizioneFornitore,"
		Script &= "   Hardware.SIDGruppoSupporto,"
		Script &= "   GruppiSupporto.DescrizioneGruppoSupporto,"
		' From here on, 3.0.2 adds delivery-note, automatic-update, last-login, core,
		' network-address and note columns. These exist only in this version of the view.
		Script &= "   Hardware.NumeroBolla,"
		Script &= "   Hardware.DataBolla,"
		Script &= "   Hardware.DataDecorrenzaGaranzia,"
		Script &= "   Hardware.DurataGaranziaMesi,"
		Script &= "   Hardware.DescrizioneHardware,"
		Script &= "   Hardware.DataUltimoAggiornamentoAutomatico,"
		Script &= "   Hardware.DominioWorkgroup,"
		Script &= "   Hardware.NomeNetBIOS,"
		Script &= "   Hardware.DataUltimaLogin,"
		Script &= "   Hardware.LoginUtente,"
		Script &= "   Hardware.NomeUtente,"
		Script &= "   Hardware.NomeSistemaOperativo,"
		Script &= "   Hardware.VersioneSistemaOperativo,"
		Script &= "   Hardware.ServicePackSistemaOperativo,"
		Script &= "   Hardware.LinguaSistemaOperativo,"
		Script &= "   Hardware.RAM,"
		Script &= "   Hardware.TipoCPU,"
		Script &= "   Hardware.NumeroCPU,"
		Script &= "   Hardware.NumeroCore,"
		Script &= "   Hardware.NumeroVCPU,"
		Script &= "   Hardware.VelocitàCPU,"
		Script &= "   Hardware.IndirizzoMAC,"
		Script &= "   Hardware.IndirizzoIPv4,"
		Script &= "   Hardware.IndirizzoIPv6,"
		Script &= "   Hardware.Matricola,"
		Script &= "   Hardware.SerialNumber,"
		Script &= "   Hardware.UUID,"
		Script &= "   Hardware.Note,"
		Script &= "   Hardware.VersioneBIOS,"
		Script &= "   Hardware.DataBIOS,"
		' Each of the three flags returns its SID, its note and the description from the matching
		' TipiFlag table joined further down.
		Script &= "   Hardware.SIDFlag1Hardware,"
		Script &= "   Hardware.NoteFlag1Hardware,"
		Script &= "   TipiFlag1Hardware.DescrizioneFlag1Hardware,"
		Script &= "   Hardware.SIDFlag2Hardware,"
		Script &= "   Hardware.NoteFlag2Hardware,"
		Script &= "   TipiFlag2Hardware.DescrizioneFlag2Hardware,"
		Script &= "   Hardware.SIDFlag3Hardware,"
		Script &= "   Hardware.NoteFlag3Hardware,"
		Script &= "   TipiFlag3Hardware.DescrizioneFlag3Hardware,"
		Script &= "   Hardware.IMEI,"
		Script &= "   Hardware.PUK,"
		' MSISDN is now the last column and takes no trailing comma, the role DataBIOS had in
		' 3.0.1.
		Script &= "   Hardware.MSISDN"
		Script &= " from Hardware"
		Script &= " inner join VWElencoPostazioniAssistiteDaMe"
		Script &= "   on Hardware.SIDOrganizzazione = VWElencoPostazioniAssistiteDaMe.SIDOrganizzazione"
		Script &= "   and Hardware.SIDPostazione = VWElencoPostazioniAssistiteDaMe.SIDPostazione"
		Script &= " inner join TipiHardware"
		Script &= "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
		Script &= "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
		Script &= " inner join ProduttoriHardware"
		Script &= "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
		Script &= "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
		Script &= "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
		Script &= " inner join ModelliHardware"
		Script &= "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
		Script &= "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
		Script &= "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
		Script &= "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
		Script &= " inner join CentriCosto"
		Script &= "   on Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione"
		Script &= "   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto"
		Script &= " inner join CentriSubCosto"
		Script &= "   on Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione"
		Script &= "   and Hardware.SIDCentroCosto = CentriSubCosto.SIDCentroCosto"
		Script &= "   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto"
		Script &= " inner join CentriSubSubCosto"
		Script &= "   on Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione"
		Script &= "   and Hardware.SIDCentroCosto = CentriSubSubCosto.SIDCentroCosto"
		Script &= "   and Hardware.SIDCentroSubCosto = CentriSubSubCosto.SIDCentroSubCosto"
		Script &= "   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto"
		Script &= " inner join Contratti"
		Script &= "   on Hardware.SIDOrganizzazione = Contratti.SIDOrganizzazione"
		Script &= "   and Hardware.SIDContratto = Contratti.SIDContratto"
		Script &= " inner join ContrattiTipiCopertura"
		Script &= "   on Hardware.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione"
		Script &= "   and Hardware.SIDContratto = ContrattiTipiCopertura.SIDContratto"
		Script &= "   and Hardware.SIDCopertura = ContrattiTipiCopertura.SIDCopertura"
		Script &= " inner join ContrattiTipiPriorità"
		Script &= "   on Hardware.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione"
		Script &= "   and Hardware.SIDContratto = ContrattiTipiPriorità.SIDContratto"
		Script &= "   and Hardware.SIDPriorità = ContrattiTipiPriorità.SIDPriorità"
		Script &= " inner join Fornitori"
		Script &= "   on Hardware.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
		Script &= "   and Hardware.SIDFornitore = Fornitori.SIDFornitore"
		Script &= " inner join GruppiSupporto"
		Script &= "   on Hardware.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
		Script &= "   and Hardware.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto"
		' These three joins are inner joins too. A hardware row now also needs matching entries in
		' all three flag tables for its organisation, so 3.0.2 can return fewer rows than 3.0.1
		' for the same data.
		Script &= " inner join TipiFlag1Hardware"
		Script &= "   on Hardware.SIDOrganizzazione = TipiFlag1Hardware.SIDOrganizzazione"
		Script &= "   and Hardware.SIDFlag1Hardware = TipiFlag1Hardware.SIDFlag1Hardware"
		Script &= " inner join TipiFlag2Hardware"
		Script &= "   on Hardware.SIDOrganizzazione = TipiFlag2Hardware.SIDOrganizzazione"
		Script &= "   and Hardware.SIDFlag2Hardware = TipiFlag2Hardware.SIDFlag2Hardware"
		Script &= " inner join TipiFlag3Hardware"
		Script &= "   on Hardware.SIDOrganizzazione = TipiFlag3Hardware.SIDOrganizzazione"
		Script &= "   and Hardware.SIDFlag3Hardware = TipiFlag3Hardware.SIDFlag3Hardware"
		' The filter on the calling login is the same as in 3.0.1, so only the added columns and
		' flag joins change what each caller sees.
		Script &= " where VWElencoPostazioniAssistiteDaMe.SIDUtenteAssistente = suser_sid()"

		Return Script

	End Function

	Public Overrides Function ScriptServicePack_3_0_2() As String

		' Puts the same CREATE VIEW header in front of the 3.0.2 body. The view name comes from
		' NomeOggetto, exactly as in the 3.0.1 script and the grants.
		Return " CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_2()

	End Function

End Class
