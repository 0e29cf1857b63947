Imports System.Data.SqlTypes
Imports System.Reflection
Imports LanleRix.Database
Imports Xunit

''' <summary>
''' 014's mail object (OggettoMail, Friend, so reached by reflection). It is built with
''' no connection, as no SQL Server exists here: every lookup fails and takes its error path.
''' </summary>
Public Class OggettoMailTest

    Private Shared ReadOnly Assembly014 As Assembly = GetType(UserDefinedFunctions).Assembly

    Private Shared Function NuovaMail(ByVal SIDOrganizzazione As Guid) As Object
        Return Activator.CreateInstance(Assembly014.GetType("LanleRix.Database.OggettoMail"), New Object() {Nothing, Nothing, New SqlGuid(SIDOrganizzazione)})
    End Function

    ''' <summary>
    ''' Text after a second closing separator stays in the mail, and an organisation name that
    ''' cannot be read shows as the key, not as the error text. {0} is the organisation key.
    ''' </summary>
    <Theory>
    <InlineData("a [[GB_SIDOrganizzazione]] b ]] c", "a {0} b ]] c")>
    <InlineData("Org: [[GB_DescrizioneOrganizzazione]]", "Org: {0}")>
    Public Sub EspandiTemplate_Organizzazione(Modello As String, Atteso As String)
        Dim Organizzazione = Guid.NewGuid
        Dim Mail = NuovaMail(Organizzazione)
        Dim Risultato = CStr(Mail.GetType().GetMethod("EspandiTemplate").Invoke(Mail, New Object() {Modello, "0", "dd/MM/yyyy", False}))
        Assert.Equal(String.Format(Atteso, Organizzazione), Risultato)
    End Sub

    ''' <summary>
    ''' The supplier notes and the last shared workstation's operator image and description are
    ''' read, on first access, without a SqlNullValueException from their unloaded fields.
    ''' </summary>
    <Theory>
    <InlineData("ST_NoteFornitoreSupporto")>
    <InlineData("STS_LoginOperatoreModifica_Immagine64")>
    <InlineData("STS_LoginOperatoreModifica_Descrizione")>
    Public Sub PrimaLetturaNonLanciaEccezione(Proprieta As String)
        Dim Mail = NuovaMail(Guid.NewGuid)
        Dim Errore = Record.Exception(Function() Mail.GetType().GetProperty(Proprieta).GetValue(Mail))
        Assert.Null(Errore)
    End Sub

    ''' <summary>
    ''' The previous-value assistance and automatic-update placeholders show the previous record's
    ''' flags, not the current ones. The previous values are set as loaded; the current ones are not.
    ''' </summary>
    <Theory>
    <InlineData("HOO")>
    <InlineData("WS")>
    <InlineData("WSM")>
    <InlineData("STC")>
    <InlineData("ESO")>
    Public Sub EspandiTemplate_FlagValoriPrecedenti(Prefisso As String)
        Dim Mail = NuovaMail(Guid.NewGuid)
        Dim Campi = BindingFlags.NonPublic Or BindingFlags.Instance
        For Each Campo In Mail.GetType().GetFields(Campi)
            If Campo.FieldType Is GetType(Boolean) AndAlso Campo.Name.Contains("_VP_Sw") Then Campo.SetValue(Mail, True)
        Next
        For Each Nome In {"AttivaAssistenza", "AttivaAggiornamentoAutomatico"}
            Dim Campo = Mail.GetType().GetField(Prefisso & "_VP_" & Nome & "_internal", Campi)
            Campo.SetValue(Mail, If(Campo.FieldType Is GetType(SqlBoolean), CObj(SqlBoolean.True), CObj(True)))
        Next
        Dim Modello = String.Format("[[{0}_VP_AttivaAssistenza]] [[{0}_VP_AttivaAggiornamentoAutomatico]]", Prefisso)
        Dim Risultato = CStr(Mail.GetType().GetMethod("EspandiTemplate").Invoke(Mail, New Object() {Modello, "0", "dd/MM/yyyy", False}))
        Assert.Equal("True True", Risultato)
    End Sub

    ''' <summary>
    ''' Reading the previous service's flag description neither returns nor overwrites the current
    ''' description already loaded.
    ''' </summary>
    <Theory>
    <InlineData(1)>
    <InlineData(2)>
    <InlineData(3)>
    Public Sub DescrizioneFlagServizioPrecedenteNonToccaLAttuale(Numero As Integer)
        Dim Mail = NuovaMail(Guid.NewGuid)
        Dim Campi = BindingFlags.NonPublic Or BindingFlags.Instance
        Mail.GetType().GetField("ES_SwDatiServizioEnterpriseCaricati_internal", Campi).SetValue(Mail, True)
        Mail.GetType().GetField("ES_VP_SIDServizioEnterprise_internal", Campi).SetValue(Mail, New SqlGuid(Guid.NewGuid))
        Mail.GetType().GetField("ES_SwDatiFlag" & Numero & "ServizioEnterpriseCaricati_internal", Campi).SetValue(Mail, True)
        Mail.GetType().GetField("ES_DescrizioneFlag" & Numero & "ServizioEnterprise_internal", Campi).SetValue(Mail, "Attuale")
        Dim Precedente = Mail.GetType().GetProperty("ES_VP_DescrizioneFlag" & Numero & "ServizioEnterprise").GetValue(Mail)
        Assert.NotEqual("Attuale", Precedente)
        Assert.Equal("Attuale", Mail.GetType().GetProperty("ES_DescrizioneFlag" & Numero & "ServizioEnterprise").GetValue(Mail))
    End Sub

End Class
