''' <summary>
''' Produces the SQL Server scripts for a view that returns the Hardware rows for which
''' dbo.FNIsAnHardwareObjectIAssist yields 1. The view is introduced in schema 3.5.0 and has no
''' removal version. It adds icon, description and image columns through scalar functions called for
''' each row rather than through joins, so a missing lookup does not remove a row.
''' ScriptServicePack_3_5_0 puts CREATE VIEW and the name in front of the body built by
''' ScriptCreazioneParametri_3_5_0, and ScriptGrant grants both view definition and select to public
''' users.
''' </summary>
Public Class View_VWListOfHardwareObjectsIAssist
	Inherits ElementoDatabaseGenerico


	''' <summary>
	''' Only a creation version is set here, so no removal version is recorded, unlike the removed
	''' view that also sets VersioneDiEliminazione_inherited.
	''' </summary>
	Public Sub New(VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		TipoOggetto_inherited = StoredProcedures.TipoOggetto.VIEW
		NomeOggetto_inherited = "VWListOfHardwareObjectsIAssist"
		VersioneDiCreazione_inherited = New Version(3, 5, 0)
	End Sub


	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Dim sb As New System.Text.StringBuilder
			sb.Append("grant view definition on [dbo].[" & NomeOggetto & "] to [" & StoredProcedures.FunzioniComuni35.UtentiPublic & "]" & vbCr)
			' Unlike the removed view, which grants select to LanleRix operators, this grants
			' select to public users as well.
			sb.Append("grant select on [dbo].[" & NomeOggetto & "] to [" & StoredProcedures.FunzioniComuni35.UtentiPublic & "]")
			Return sb.ToString
		End Get
	End Property


	''' <summary>
	''' Body for 3.5.0. It reads from Hardware alone, so the columns need no table prefix. Each
	''' fragment starts with a space, and the last column takes no comma.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim sb As New System.Text.StringBuilder

		sb.Append(" AS")
		sb.Append(" select SIDOrganizzazione, ")
		sb.Append("   SIDHardware,")
		' Each of these functions receives the row's organization and hardware SIDs, while the
		' workstation functions below receive SIDPostazione instead.
		sb.Append("   dbo.FNHardwareObjectIcon(SIDOrganizzazione, SIDHardware) as HardwareObjectIcon,")
		sb.Append("   dbo.FNHardwareObjectDescription(SIDOrganizzazione, SIDHardware) as HardwareObjectDescription,")
		sb.Append("   SIDPostazione,")
		sb.Append("   dbo.FNWorkstationIcon(SIDOrganizzazione, SIDPostazione) as WorkstationIcon,")
		sb.Append("   dbo.FNWorkstationDescription(SIDOrganizzazione, SIDPostazione) as WorkstationDescription,")
		sb.Append("   dbo.FNWorkstationImage(SIDOrganizzazione, SIDPostazione) as WorkstationImage,")
		sb.Append("   SIDTipoHardware,")
		sb.Append("   SIDProduttoreHardware,")
		sb.Append("   SIDModelloHardware,")
		sb.Append("   EreditaProprietarioDaPostazione,")
		sb.Append("   EreditaCentriCostoDaProprietario,")
		sb.Append("   SIDPostazioneProprietario,")
		sb.Append("   SIDCentroCosto,")
		sb.Append("   SIDCentroSubCosto,")
		sb.Append("   SIDCentroSubSubCosto,")
		sb.Append("   SIDFornitoreSupporto,")
		sb.Append("   SIDContratto,")
		sb.Append("   SIDPriorità,")
		sb.Append("   SIDCopertura,")
		sb.Append("   SIDTipoGruppoSupporto1,")
		sb.Append("   SIDTipoGruppoSupporto2,")
		sb.Append("   SIDGruppoSupporto,")
		sb.Append("   SIDFornitoreAcquisto,")
		sb.Append("   NumeroBolla,")
		sb.Append("   DataBolla,")
		sb.Append("   DataDecorrenzaGaranzia,")
		sb.Append("   DurataGaranziaMesi,")
		sb.Append("   DescrizioneHardware,")
		sb.Append("   DataUltimoAggiornamentoAutomatico,")
		sb.Append("   AttivaAssistenza,")
		sb.Append("   AttivaAggiornamentoAutomatico,")
		sb.Append("   DominioWorkgroup,")
		sb.Append("   NomeNetBIOS,")
		sb.Append("   DataUltimaLogin,")
		sb.Append("   LoginUtente,")
		sb.Append("   NomeUtente,")
		sb.Append("   NomeSistemaOperativo,")
		sb.Append("   VersioneSistemaOperativo,")
		sb.Append("   ServicePackSistemaOperativo,")
		sb.Append("   LinguaSistemaOperativo,")
		sb.Append("   RAM,")
		sb.Append("   TipoCPU,")
		sb.Append("   NumeroCPU,")
		sb.Append("   NumeroCore,")
		sb.Append("   NumeroVCPU,")
		sb.Append("   VelocitàCPU,")
		sb.Append("   Matricola,")
		sb.Append("   MatricolaRilevata,")
		sb.Append("   SerialNumber,")
		sb.Append("   SerialNumberRilevato,")
		sb.Append("   SerialNumber2,")
		sb.Append("   UUID,")
		sb.Append("   UUIDRilevato,")
		sb.Append("   Note,")
		sb.Append("   VersioneBIOS,")
		sb.Append("   DataBIOS,")
		sb.Append("   PasswordBIOS,")
		sb.Append("   DescrizioneProduttoreRilevata,")
		sb.Append("   DescrizioneModelloRilevata,")
		sb.Append("   SIDFlag1Hardware,")
		sb.Append("   NoteFlag1Hardware,")
		sb.Append("   SIDFlag2Hardware,")
		sb.Append("   NoteFlag2Hardware,")
		sb.Append("   SIDFlag3Hardware,")
		sb.Append("   NoteFlag3Hardware,")
		sb.Append("   IMEI,")
		sb.Append("   IMEI2,")
		sb.Append("   PUK,")
		sb.Append("   PIN,")
		sb.Append("   MSISDN,")
		sb.Append("   SIDOperatoreModifica,")
		sb.Append("   DataModifica,")
		sb.Append("   UltimoProgressivoModifica,")
		sb.Append("   SIDOperatoreCreazione,")
		sb.Append("   DataCreazione")
		sb.Append(" from Hardware")
		' Rows for which the function returns 0 or NULL are excluded, because NULL = 1 is not true
		' in SQL.
		sb.Append(" where dbo.FNIsAnHardwareObjectIAssist(SIDOrganizzazione, SIDHardware) = 1")

		Return sb.ToString
	End Function


	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim sb As New System.Text.StringBuilder
		' Produces 'CREATE VIEW [dbo].[VWListOfHardwareObjectsIAssist] AS select ...'. The body's
		' leading ' AS' supplies the space after the closing bracket.
		sb.Append(" CREATE VIEW [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0)
		Return sb.ToString
	End Function


End Class
