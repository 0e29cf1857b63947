''' <summary>
''' Describes a database view that, for the SQL Server login querying it, lists the hardware owned
''' by that login's workstation, with descriptive columns pulled from every lookup table the
''' hardware row references. The constructor sets the inherited fields: the object kind, the name,
''' and versions 3.0.2 and 3.5.0 as creation and deletion versions. ScriptCreazioneParametri_3_0_2
''' produces the view body from AS onward. ScriptServicePack_3_0_2 puts the CREATE VIEW header in
''' front of that body. ScriptGrant supplies the permission statements for the same object name.
''' </summary>
Public Class View_VWElencoHardwareMio_ELIMINATA
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Passes the schema version to the base class first and then overwrites the inherited fields,
    ''' so any values the base constructor gives them are replaced here.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.VIEW
        ' The scripts below build the object name from Me.NomeOggetto rather than repeating this
        ' literal.
        Me.NomeOggetto_inherited = "VWElencoHardwareMio"
        ' Version 3.0.2 matches the _3_0_2 suffix of the two script methods overridden below.
        Me.VersioneDiCreazione_inherited = New Version(3, 0, 2)
        ' The deletion version 3.5.0 equals the creation version of the other views in this set,
        ' so this object carries the range 3.0.2 to 3.5.0 rather than an open-ended one.
        Me.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Builds two statements separated only by a carriage return: the first grants view definition
    ''' and the second grants select, both on [dbo].[VWElencoHardwareMio] to the role named by
    ''' FunzioniComuni35.UtentiPublic. The object and role names are wrapped in square brackets so
    ''' they are read as identifiers.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr _
                        & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return Script
        End Get
    End Property

    ''' <summary>
    ''' Returns the view body after the name, starting with a leading space and AS; every fragment
    ''' also starts with a space so the concatenated words stay apart. Lookups with composite keys
    ''' are matched on the whole chain. ModelliHardware is matched on type, producer and model, and
    ''' CentriSubSubCosto on all three cost-center levels. ContrattiTipiCopertura and
    ''' ContrattiTipiPriorità are also matched through SIDContratto, so a coverage or priority only
    ''' matches if it belongs to the hardware's own contract.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        ' Postazioni is joined twice: as PostazioniWorkstations through SIDPostazione and as
        ' PostazioniOwners through SIDPostazioneProprietario. Their columns carry the alias as a
        ' prefix so the two sets stay distinct. Every join also matches SIDOrganizzazione. All
        ' joins are inner, so a hardware row drops out if any referenced lookup row is missing;
        ' for example, a row whose SIDFlag2Hardware has no TipiFlag2Hardware match never appears.
        ' The filter compares the owner's SIDUtenteDominioAssociato with suser_sid(), the current
        ' login's security identifier, so a login with no associated workstation gets an empty
        ' result.
        Return " AS" _
             & " select Hardware.SIDOrganizzazione," _
             & "   Hardware.SIDHardware," _
             & "   Hardware.SIDPostazione," _
             & "   Hardware.SIDPostazioneProprietario," _
             & "   PostazioniWorkstations.Contenitore as PostazioniWorkstationsContenitore, " _
             & "   PostazioniWorkstations.DescrizionePostazione as PostazioniWorkstationsDescrizionePostazione," _
             & "   PostazioniWorkstations.Telefono as PostazioniWorkstationsTelefono," _
             & "   PostazioniWorkstations.Telefono2 as PostazioniWorkstationsTelefono2," _
             & "   PostazioniWorkstations.TelefonoMobile as PostazioniWorkstationsTelefonoMobile," _
             & "   PostazioniWorkstations.TelefonoFax as PostazioniWorkstationsTelefonoFax," _
             & "   PostazioniWorkstations.TelefonoAbitazione as PostazioniWorkstationsTelefonoAbitazione," _
             & "   PostazioniWorkstations.TelefonoAbitazione2 as PostazioniWorkstationsTelefonoAbitazione2," _
             & "   PostazioniWorkstations.EMail as PostazioniWorkstationsEMail," _
             & "   PostazioniOwners.Contenitore as PostazioniOwnersContenitore, " _
             & "   PostazioniOwners.DescrizionePostazione as PostazioniOwnersDescrizionePostazione," _
             & "   PostazioniOwners.Telefono as PostazioniOwnersTelefono," _
             & "   PostazioniOwners.Telefono2 as PostazioniOwnersTelefono2," _
             & "   PostazioniOwners.TelefonoMobile as PostazioniOwnersTelefonoMobile," _
             & "   PostazioniOwners.TelefonoFax as PostazioniOwnersTelefonoFax," _
             & "   PostazioniOwners.TelefonoAbitazione as PostazioniOwnersTelefonoAbitazione," _
             & "   PostazioniOwners.TelefonoAbitazione2 as PostazioniOwnersTelefonoAbitazione2," _
             & "   PostazioniOwners.EMail as PostazioniOwnersEMail," _
             & "   Hardware.SIDTipoHardware," _
             & "   TipiHardware.TipoIcona," _
             & "   TipiHardware.DescrizioneTipoHardware," _
             & "   Hardware.SIDProduttoreHardware," _
             & "   ProduttoriHardware.DescrizioneProduttore," _
             & "   Hardware.SIDModelloHardware," _
             & "   ModelliHardware.DescrizioneModello," _
             & "   Hardware.SIDCentroCosto," _
             & "   CentriCosto.DescrizioneCentroCosto," _
             & "   Hardware.SIDCentroSubCosto," _
             & "   CentriSubCosto.DescrizioneCentroSubCosto," _
             & "   Hardware.SIDCentroSubSubCosto," _
             & "   CentriSubSubCosto.DescrizioneCentroSubSubCosto," _
             & "   Hardware.SIDContratto," _
             & "   Contratti.DescrizioneContratto," _
             & "   Contratti.TipoContratto," _
             & "   Contratti.DataScadenzaContratto," _
             & "   Contratti.NumeroTicketMax," _
             & "   Contratti.NumeroTicketUsati," _
             & "   Hardware.SIDCopertura," _
             & "   ContrattiTipiCopertura.DescrizioneCopertura," _
             & "   Hardware.SIDPriorità," _
             & "   ContrattiTipiPriorità.DescrizionePriorità," _
             & "   ContrattiTipiPriorità.MinutiResponse," _
             & "   ContrattiTipiPriorità.MinutiFix," _
             & "   Hardware.SIDFornitore," _
             & "   Fornitori.DescrizioneFornitore," _
             & "   Hardware.SIDGruppoSupporto," _
             & "   GruppiSupporto.DescrizioneGruppoSupporto," _
             & "   Hardware.NumeroBolla," _
             & "   Hardware.DataBolla," _
             & "   Hardware.DataDecorrenzaGaranzia," _
             & "   Hardware.DurataGaranziaMesi," _
             & "   Hardware.DescrizioneHardware," _
             & "   Hardware.DataUltimoAggiornamentoAutomatico," _
             & "   Hardware.DominioWorkgroup," _
             & "   Hardware.NomeNetBIOS," _
             & "   Hardware.DataUltimaLogin," _
             & "   Hardware.LoginUtente," _
             & "   Hardware.NomeUtente," _
             & "   Hardware.NomeSistemaOperativo," _
             & "   Hardware.VersioneSistemaOperativo," _
             & "   Hardware.ServicePackSistemaOperativo," _
             & "   Hardware.LinguaSistemaOperativo," _
             & "   Hardware.RAM," _
             & "   Hardware.TipoCPU," _
             & "   Hardware.NumeroCPU," _
             & "   Hardware.NumeroCore," _
             & "   Hardware.NumeroVCPU," _
             & "   Hardware.VelocitàCPU," _
             & "   Hardware.IndirizzoMAC," _
             & "   Hardware.IndirizzoIPv4," _
             & "   Hardware.IndirizzoIPv6," _
             & "   Hardware.Matricola," _
             & "   Hardware.SerialNumber," _
             & "   Hardware.UUID," _
             & "   Hardware.Note," _
             & "   Hardware.VersioneBIOS," _
             & "   Hardware.DataBIOS," _
             & "   Hardware.SIDFlag1Hardware," _
             & "   Hardware.NoteFlag1Hardware," _
             & "   TipiFlag1Hardware.DescrizioneFlag1Hardware," _
             & "   Hardware.SIDFlag2Hardware," _
             & "   Hardware.NoteFlag2Hardware," _
             & "   TipiFlag2Hardware.DescrizioneFlag2Hardware," _
             & "   Hardware.SIDFlag3Hardware," _
             & "   Hardware.NoteFlag3Hardware," _
             & "   TipiFlag3Hardware.DescrizioneFlag3Hardware," _
             & "   Hardware.IMEI," _
             & "   Hardware.PUK," _
             & "   Hardware.MSISDN" _
             & " from Hardware" _
             & " inner join Postazioni as PostazioniWorkstations" _
             & "   on Hardware.SIDOrganizzazione = PostazioniWorkstations.SIDOrganizzazione" _
             & "   and Hardware.SIDPostazione = PostazioniWorkstations.SIDPostazione" _
             & " inner join Postazioni as PostazioniOwners" _
             & "   on Hardware.SIDOrganizzazione = PostazioniOwners.SIDOrganizzazione" _
             & "   and Hardware.SIDPostazioneProprietario = PostazioniOwners.SIDPostazione" _
             & " inner join TipiHardware" _
             & "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" _
             & "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware" _
             & " inner join ProduttoriHardware" _
             & "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" _
             & "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware" _
             & "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware" _
             & " inner join ModelliHardware" _
             & "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione" _
             & "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware" _
             & "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware" _
             & "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware" _
             & " inner join CentriCosto" _
             & "   on Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione" _
             & "   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto" _
             & " inner join CentriSubCosto" _
             & "   on Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione" _
             & "   and Hardware.SIDCentroCosto = CentriSubCosto.SIDCentroCosto" _
             & "   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto" _
             & " inner join CentriSubSubCosto" _
             & "   on Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione" _
             & "   and Hardware.SIDCentroCosto = CentriSubSubCosto.SIDCentroCosto" _
             & "   and Hardware.SIDCentroSubCosto = CentriSubSubCosto.SIDCentroSubCosto" _
             & "   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto" _
             & " inner join Contratti" _
             & "   on Hardware.SIDOrganizzazione = Contratti.SIDOrganizzazione" _
             & "   and Hardware.SIDContratto = Contratti.SIDContratto" _
             & " inner join ContrattiTipiCopertura" _
             & "   on Hardware.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione" _
             & "   and Hardware.SIDContratto = ContrattiTipiCopertura.SIDContratto" _
             & "   and Hardware.SIDCopertura = ContrattiTipiCopertura.SIDCopertura" _
             & " inner join ContrattiTipiPriorità" _
             & "   on Hardware.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione" _
             & "   and Hardware.SIDContratto = ContrattiTipiPriorità.SIDContratto" _
             & "   and Hardware.SIDPriorità = ContrattiTipiPriorità.SIDPriorità" _
             & " inner join Fornitori" _
             & "   on Hardware.SIDOrganizzazione = Fornitori.SIDOrganizzazione" _
             & "   and Hardware.SIDFornitore = Fornitori.SIDFornitore" _
             & " inner join GruppiSupporto" _
             & "   on Hardware.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione" _
             & "   and Hardware.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto" _
             & " inner join TipiFlag1Hardware" _
             & "   on Hardware.SIDOrganizzazione = TipiFlag1Hardware.SIDOrganizzazione" _
             & "   and Hardware.SIDFlag1Hardware = TipiFlag1Hardware.SIDFlag1Hardware" _
             & " inner join TipiFlag2Hardware" _
             & "   on Hardware.SIDOrganizzazione = TipiFlag2Hardware.SIDOrganizzazione" _
             & "   and Hardware.SIDFlag2Hardware = TipiFlag2Hardware.SIDFlag2Hardware" _
             & " inner join TipiFlag3Hardware" _
             & "   on Hardware.SIDOrganizzazione = TipiFlag3Hardware.SIDOrganizzazione" _
             & "   and Hardware.SIDFlag3Hardware = TipiFlag3Hardware.SIDFlag3Hardware" _
             & " where PostazioniOwners.SIDUtenteDominioAssociato = suser_sid()"

    End Function

    ''' <summary>
    ''' Forms the complete statement " CREATE VIEW [dbo].[VWElencoHardwareMio] AS select ..." by
    ''' appending the body. This relies on the body beginning with a space and AS, and on both
    ''' methods reading the same NomeOggetto.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE VIEW [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_2
    End Function


End Class
