' Turns one logged change to a hardware record into an HTML fragment. The fragment shows a
' localized field label, the old value struck through in gray, a lowercased linking word, and the
' new value in bold maroon. The function picks a branch from the changed-field code. For coded
' fields it looks up a description for each side through per-entity lookup functions scoped by
' SIDOrganizzazione_internal, then HTML-encodes it. Date fields are formatted with
' FormatoDataOraLunga_internal, and text fields are inserted in the form CodificaValore returns.
' Placeholder dates and UUIDs become StringaNulla_internal, and an unlisted code yields an empty
' string.
#Region " Imports "

Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Imports Microsoft.Msagl.Drawing
Imports Microsoft.Msagl.GraphViewerGdi

Imports LanleRix.Registry
Imports LanleRix.Comuni
Imports LanleRix.ModuliStampa
Imports LanleRix.UserControls
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

#End Region

Partial Public Class FormLogModifiche
    Inherits System.Windows.Forms.Form

#Region " Dichiarazioni "

#End Region

#Region " Funzioni private "

    '''<summary>
    '''  Nome del campo hardware modificato
    '''</summary>
    Public Function NomeCampoHardwareModificato250(ByVal CodiceCampoModificato As CodiceCampoModificatoInHardware250,
                                                   ByVal DataVecchia As Date, ByVal DataNuova As Date, ByVal StringaVecchia As String, ByVal StringaNuova As String) As String

        ' Stays empty unless a Case matches. An unlisted CodiceCampoModificato therefore returns
        ' an empty string instead of raising an error or producing a partial fragment.
        Dim StringaPrefisso As String = ""

        ' The three fragments must be joined in this order: Inizio_Vecchio_1, old value,
        ' Inizio_Vecchio_2, new value, Fine_Vecchio. The first opens del and a gray font, and the
        ' second closes both and opens two fonts plus strong. Leaving one out or changing the
        ' order produces unbalanced tags.
        Dim Inizio_Vecchio_1 As String = "<del><font color=""gray"">"
        ' Closes the gray struck-through part, then opens a black font for the linking word, which
        ' is the A resource lowercased with the current culture. It then opens the maroon font and
        ' strong that wrap the new value. The &nbsp; entities keep the word joined to the values
        ' on either side.
        Dim Inizio_Vecchio_2 As String = "</font></del>&nbsp;<font color=""black"">" & My.Resources.A.ToLower() & "&nbsp;<font color=""maroon""><strong>"
        ' Closes strong, the maroon font and the outer black font opened by Inizio_Vecchio_2, in
        ' the reverse of the order they were opened.
        Dim Fine_Vecchio As String = "</strong></font></font>"

        ' Copies the raw codes before the parameters are overwritten two lines below. The lookup
        ' branches need the original identifiers, while the text branches use the CodificaValore
        ' output.
        Dim CodiceVecchio As String = StringaVecchia
        Dim CodiceNuovo As String = StringaNuova
        ' From here on StringaVecchia and StringaNuova hold the CodificaValore result. Every text
        ' branch and both UUID comparisons work on this form, not on the value the caller passed
        ' in.
        StringaVecchia = CodificaValore(StringaVecchia)
        StringaNuova = CodificaValore(StringaNuova)

        ' Each branch builds the whole fragment in one place, and there is no Case Else. Example:
        ' a document number changes from 12 to 15, and CodificaValore leaves both unchanged. The
        ' result is the label, a space, then <del><font color="gray">12</font></del>&nbsp;<font
        ' color="black">, the linking word, &nbsp;<font
        ' color="maroon"><strong>15</strong></font></font>.
        Select Case CodiceCampoModificato

            ' Coded fields: each side is resolved to a description in the organization held by
            ' SIDOrganizzazione_internal, then HTML-encoded before it goes into the markup. Each
            ' branch calls its lookup function twice, once for the old code and once for the new.
            Case CodiceCampoModificatoInHardware250.CampoSIDPostazione
                StringaPrefisso = My.Resources.Postazione_da & " " & Inizio_Vecchio_1 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizionePostazione(SIDOrganizzazione_internal, CodiceVecchio)) & Inizio_Vecchio_2 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizionePostazione(SIDOrganizzazione_internal, CodiceNuovo)) & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoSIDTipoHardware
                StringaPrefisso = My.Resources.Tipo_hardware_da & " " & Inizio_Vecchio_1 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneTipoHardware(SIDOrganizzazione_internal, CodiceVecchio)) & Inizio_Vecchio_2 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneTipoHardware(SIDOrganizzazione_internal, CodiceNuovo)) & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoSIDProduttoreHardware
                StringaPrefisso = My.Resources.Produttore_hardware_da & " " & Inizio_Vecchio_1 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneProduttore(SIDOrganizzazione_internal, CodiceVecchio)) & Inizio_Vecchio_2 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneProduttore(SIDOrganizzazione_internal, CodiceNuovo)) & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoSIDModelloHardware
                StringaPrefisso = My.Resources.Modello_hardware_da & " " & Inizio_Vecchio_1 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneModello(SIDOrganizzazione_internal, CodiceVecchio)) & Inizio_Vecchio_2 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneModello(SIDOrganizzazione_internal, CodiceNuovo)) & Fine_Vecchio

            ' The three cost-centre levels, here and in the next two branches, each have their own
            ' lookup function. Otherwise they follow the same pattern as the other coded fields.
            Case CodiceCampoModificatoInHardware250.CampoSIDCentroCosto
                StringaPrefisso = My.Resources.Centro_di_costo_da & " " & Inizio_Vecchio_1 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneCentroCosto(SIDOrganizzazione_internal, CodiceVecchio)) & Inizio_Vecchio_2 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneCentroCosto(SIDOrganizzazione_internal, CodiceNuovo)) & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoSIDCentroSubCosto
                StringaPrefisso = My.Resources.Centro_di_sub_costo_da & " " & Inizio_Vecchio_1 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneCentroSubCosto(SIDOrganizzazione_internal, CodiceVecchio)) & Inizio_Vecchio_2 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneCentroSubCosto(SIDOrganizzazione_internal, CodiceNuovo)) & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoSIDCentroSubSubCosto
                StringaPrefisso = My.Resources.Centro_di_sub_sub_costo_da & " " & Inizio_Vecchio_1 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneCentroSubSubCosto(SIDOrganizzazione_internal, CodiceVecchio)) & Inizio_Vecchio_2 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneCentroSubSubCosto(SIDOrganizzazione_internal, CodiceNuovo)) & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoSIDPriorità
                StringaPrefisso = My.Resources.Tipo_priorità_da & " " & Inizio_Vecchio_1 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizionePriorità(SIDOrganizzazione_internal, CodiceVecchio)) & Inizio_Vecchio_2 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizionePriorità(SIDOrganizzazione_internal, CodiceNuovo)) & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoSIDCopertura
                StringaPrefisso = My.Resources.Tipo_copertura_da & " " & Inizio_Vecchio_1 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneCopertura(SIDOrganizzazione_internal, CodiceVecchio)) & Inizio_Vecchio_2 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneCopertura(SIDOrganizzazione_internal, CodiceNuovo)) & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoSIDFornitore
                StringaPrefisso = My.Resources.Fornitore_da & " " & Inizio_Vecchio_1 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneFornitore(SIDOrganizzazione_internal, CodiceVecchio)) & Inizio_Vecchio_2 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneFornitore(SIDOrganizzazione_internal, CodiceNuovo)) & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoSIDContratto
                StringaPrefisso = My.Resources.Contratto_da & " " & Inizio_Vecchio_1 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneContratto(SIDOrganizzazione_internal, CodiceVecchio)) & Inizio_Vecchio_2 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneContratto(SIDOrganizzazione_internal, CodiceNuovo)) & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoSIDGruppoSupporto
                StringaPrefisso = My.Resources.Gruppo_supporto_da & " " & Inizio_Vecchio_1 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneGruppoSupporto(SIDOrganizzazione_internal, CodiceVecchio)) & Inizio_Vecchio_2 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneGruppoSupporto(SIDOrganizzazione_internal, CodiceNuovo)) & Fine_Vecchio

            ' Text field: both values go into the markup as CodificaValore returned them. Unlike
            ' the coded branches, this branch makes no HtmlEncode call.
            Case CodiceCampoModificatoInHardware250.CampoNumeroBolla
                StringaPrefisso = My.Resources.Codice_documento_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            ' Date fields read DataVecchia and DataNuova and ignore the string parameters
            ' entirely.
            Case CodiceCampoModificatoInHardware250.CampoDataBolla
                StringaPrefisso = My.Resources.Data_documento_da & " " & Inizio_Vecchio_1
                ' An old date equal to SqlDateTime.MinValue is shown as StringaNulla_internal.
                ' Both paths append Inizio_Vecchio_2, so the tag sequence stays intact whichever
                ' side is empty.
                If DataVecchia <> SqlDateTime.MinValue Then StringaPrefisso += Format(DataVecchia, FormatoDataOraLunga_internal) & Inizio_Vecchio_2 Else StringaPrefisso += StringaNulla_internal & Inizio_Vecchio_2
                ' Same test for the new date, ending with Fine_Vecchio to close the fragment
                ' whether or not a date was printed.
                If DataNuova <> SqlDateTime.MinValue Then StringaPrefisso += Format(DataNuova, FormatoDataOraLunga_internal) & Fine_Vecchio Else StringaPrefisso += StringaNulla_internal & Fine_Vecchio

            ' Same date handling as the document date, under the warranty start label, with the
            ' same MinValue placeholder rule on each side.
            Case CodiceCampoModificatoInHardware250.CampoDataDecorrenzaGaranzia
                StringaPrefisso = My.Resources.Data_decorrenza_garanzia_da & " " & Inizio_Vecchio_1
                If DataVecchia <> SqlDateTime.MinValue Then StringaPrefisso += Format(DataVecchia, FormatoDataOraLunga_internal) & Inizio_Vecchio_2 Else StringaPrefisso += StringaNulla_internal & Inizio_Vecchio_2
                If DataNuova <> SqlDateTime.MinValue Then StringaPrefisso += Format(DataNuova, FormatoDataOraLunga_internal) & Fine_Vecchio Else StringaPrefisso += StringaNulla_internal & Fine_Vecchio

            ' Warranty months arrive as text in the string parameters, not as a number. RAM, CPU
            ' count, core count and the other numeric-looking fields below work the same way.
            Case CodiceCampoModificatoInHardware250.CampoDurataGaranziaMesi
                StringaPrefisso = My.Resources.Mesi_garanzia_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            ' Object description is a text field; its value is inserted unchanged after
            ' CodificaValore.
            Case CodiceCampoModificatoInHardware250.CampoDescrizioneHardware
                StringaPrefisso = My.Resources.Descrizione_oggetto_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            ' Switch-type fields such as assistance and automatic detection show the text passed
            ' in. This branch does not turn it into a yes or no label.
            Case CodiceCampoModificatoInHardware250.CampoAttivaAssistenza
                StringaPrefisso = My.Resources.Attiva_assistenza_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoAttivaAggiornamentoAutomatico
                StringaPrefisso = My.Resources.Abilita_rilevazione_automatica_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            ' Network and operating-system identity fields, down to the IPv6 address, all follow
            ' the plain text pattern, each with its own label resource.
            Case CodiceCampoModificatoInHardware250.CampoNomeNetBIOS
                StringaPrefisso = My.Resources.Nome_NetBIOS_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoDominioWorkgroup
                StringaPrefisso = My.Resources.Dominio_Workgroup_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoNomeSistemaOperativo
                StringaPrefisso = My.Resources.Sistema_operativo_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoVersioneSistemaOperativo
                StringaPrefisso = My.Resources.Versione_sistema_operativo_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoServicePackSistemaOperativo
                StringaPrefisso = My.Resources.Service_pack_sistema_operativo_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoLinguaSistemaOperativo
                StringaPrefisso = My.Resources.Lingua_sistema_operativo_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoRAM
                StringaPrefisso = My.Resources.RAM_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoTipoCPU
                StringaPrefisso = My.Resources.Modello_CPU_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoNumeroCPU
                StringaPrefisso = My.Resources.Numero_CPU_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            ' The CPU speed label is built from three resources, with the Mhz unit in parentheses
            ' between the label and the linking word. The other branches use a single combined
            ' label resource ending in the linking word.
            Case CodiceCampoModificatoInHardware250.CampoVelocitàCPU
                StringaPrefisso = My.Resources.Velocità_CPU & " (" & My.Resources.Mhz & ") " & My.Resources.da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoIndirizzoMAC
                StringaPrefisso = My.Resources.Indirizzo_MAC_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoIndirizzoIPv4
                StringaPrefisso = My.Resources.Indirizzo_IPv4_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoIndirizzoIPv6
                StringaPrefisso = My.Resources.Indirizzo_IPv6_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoMatricola
                StringaPrefisso = My.Resources.Matricola_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoSerialNumber
                StringaPrefisso = My.Resources.Numero_di_serie_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            ' Both UUID branches test the encoded text against the all-zero GUID literal and print
            ' StringaNulla_internal in its place. The test is an exact text match on the
            ' CodificaValore output, so a value in any other form is shown as it is.
            Case CodiceCampoModificatoInHardware250.CampoUUID
                StringaPrefisso = My.Resources.UUID_da & " " & Inizio_Vecchio_1
                ' Inizio_Vecchio_2 is appended on both paths, the same as in the date branches, so
                ' the markup stays balanced.
                If StringaVecchia <> "00000000-0000-0000-0000-000000000000" Then StringaPrefisso += StringaVecchia & Inizio_Vecchio_2 Else StringaPrefisso += StringaNulla_internal & Inizio_Vecchio_2
                If StringaNuova <> "00000000-0000-0000-0000-000000000000" Then StringaPrefisso += StringaNuova & Fine_Vecchio Else StringaPrefisso += StringaNulla_internal & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoNote
                StringaPrefisso = My.Resources.Note_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoVersioneBIOS
                StringaPrefisso = My.Resources.Versione_BIOS_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            ' The BIOS date follows the same MinValue placeholder rule as the document and
            ' warranty dates.
            Case CodiceCampoModificatoInHardware250.CampoDataBIOS
                StringaPrefisso = My.Resources.Data_BIOS_da & " " & Inizio_Vecchio_1
                If DataVecchia <> SqlDateTime.MinValue Then StringaPrefisso += Format(DataVecchia, FormatoDataOraLunga_internal) & Inizio_Vecchio_2 Else StringaPrefisso += StringaNulla_internal & Inizio_Vecchio_2
                If DataNuova <> SqlDateTime.MinValue Then StringaPrefisso += Format(DataNuova, FormatoDataOraLunga_internal) & Fine_Vecchio Else StringaPrefisso += StringaNulla_internal & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoPasswordBIOS
                ' Both BIOS password values go into the fragment exactly like any other text
                ' field.
                StringaPrefisso = My.Resources.Password_BIOS_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoMatricolaRilevata
                StringaPrefisso = My.Resources.Matricola_rilevata_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoSerialNumberRilevato
                StringaPrefisso = My.Resources.Numero_di_serie_rilevato_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            ' The detected UUID uses the same placeholder substitution as the stored UUID above,
            ' applied to each side separately.
            Case CodiceCampoModificatoInHardware250.CampoUUIDRilevato
                StringaPrefisso = My.Resources.UUID_rilevato_da & " " & Inizio_Vecchio_1
                If StringaVecchia <> "00000000-0000-0000-0000-000000000000" Then StringaPrefisso += StringaVecchia & Inizio_Vecchio_2 Else StringaPrefisso += StringaNulla_internal & Inizio_Vecchio_2
                If StringaNuova <> "00000000-0000-0000-0000-000000000000" Then StringaPrefisso += StringaNuova & Fine_Vecchio Else StringaPrefisso += StringaNulla_internal & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoDescrizioneProduttoreRilevata
                StringaPrefisso = My.Resources.Descrizione_produttore_rilevata_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoDescrizioneModelloRilevata
                StringaPrefisso = My.Resources.Descrizione_modello_rilevata_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            ' Flag value codes are looked up per organization like the other coded fields. The
            ' paired note fields that follow each flag are plain text.
            Case CodiceCampoModificatoInHardware250.CampoSIDFlag1Hardware
                StringaPrefisso = My.Resources.Flag1_da & " " & Inizio_Vecchio_1 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneFlag1Hardware(SIDOrganizzazione_internal, CodiceVecchio)) & Inizio_Vecchio_2 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneFlag1Hardware(SIDOrganizzazione_internal, CodiceNuovo)) & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoNoteFlag1Hardware
                StringaPrefisso = My.Resources.Note_Flag1_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoSIDFlag2Hardware
                StringaPrefisso = My.Resources.Flag2_da & " " & Inizio_Vecchio_1 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneFlag2Hardware(SIDOrganizzazione_internal, CodiceVecchio)) & Inizio_Vecchio_2 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneFlag2Hardware(SIDOrganizzazione_internal, CodiceNuovo)) & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoNoteFlag2Hardware
                StringaPrefisso = My.Resources.Note_Flag2_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoSIDFlag3Hardware
                StringaPrefisso = My.Resources.Flag3_da & " " & Inizio_Vecchio_1 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneFlag3Hardware(SIDOrganizzazione_internal, CodiceVecchio)) & Inizio_Vecchio_2 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizioneFlag3Hardware(SIDOrganizzazione_internal, CodiceNuovo)) & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoNoteFlag3Hardware
                StringaPrefisso = My.Resources.Note_Flag3_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoIMEI
                ' The IMEI, PUK and MSISDN labels are literal text followed by the shared da
                ' resource, not a single localized resource per field.
                StringaPrefisso = "IMEI " & My.Resources.da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoPUK
                StringaPrefisso = "PUK " & My.Resources.da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoMSISDN
                StringaPrefisso = "MSISDN " & My.Resources.da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            ' The two inheritance switches show the text passed in, like the other text fields.
            Case CodiceCampoModificatoInHardware250.CampoEreditaProprietarioDaPostazione
                StringaPrefisso = My.Resources.Eredita_proprietario_da_postazione_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoEreditaCentriCostoDaProprietario
                StringaPrefisso = My.Resources.Eredita_centri_di_costo_da_proprietario_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            ' The owner is resolved with the owner-specific workstation lookup, not with
            ' RecuperaDescrizionePostazione, which the workstation field uses.
            Case CodiceCampoModificatoInHardware250.CampoSIDPostazioneProprietario
                StringaPrefisso = My.Resources.Proprietario_da & " " & Inizio_Vecchio_1 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizionePostazioneProprietario(SIDOrganizzazione_internal, CodiceVecchio)) & Inizio_Vecchio_2 & System.Net.WebUtility.HtmlEncode(RecuperaDescrizionePostazioneProprietario(SIDOrganizzazione_internal, CodiceNuovo)) & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoNumeroCore
                ' Core and virtual CPU counts are the last text branches. Any enum value not
                ' listed here falls through to the empty initial result.
                StringaPrefisso = My.Resources.Numero_core_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

            Case CodiceCampoModificatoInHardware250.CampoNumeroVCPU
                StringaPrefisso = My.Resources.Numero_VCPU_da & " " & Inizio_Vecchio_1 & StringaVecchia & Inizio_Vecchio_2 & StringaNuova & Fine_Vecchio

        End Select

        ' Returns the assembled markup, or an empty string when no Case matched. A caller showing
        ' it must treat it as HTML, not plain text.
        Return StringaPrefisso

    End Function

#End Region

End Class
