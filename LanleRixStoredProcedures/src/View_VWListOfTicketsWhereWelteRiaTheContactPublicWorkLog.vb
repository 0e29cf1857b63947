Public Class View_VWListOfTicketsWhereWelteRiaTheContactPublicWorkLog : Inherits ElementoDatabaseGenerico

#Region " Costruttori "

  Public Sub New(ByVal VersioneSchema As System.Version)
    MyBase.New(VersioneSchema)

    Me.TipoOggetto_inherited = TipoOggetto.VIEW
    Me.NomeOggetto_inherited = "VWListOfTicketsWhereWelteRiaTheContactPublicWorkLog"
    Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

  End Sub

#End Region

#Region " Restituzione query di creazione degli oggetti "

  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim SP As String = ""

      ' The statements are joined only by vbCr, so the returned text holds both of them.
      SP &= "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

      SP &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

      Return SP
    End Get
  End Property

  ''' <summary>
  ''' I parameters che precedono la query di creazione dell'oggetto con le relative congiunzioni "AS" erano in origine presenti in N stringhe, aventi come suffisso l'apice "'" e prefisso la congiunzione d'addizione " + "
  ''' </summary>
  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim SP As String = ""

    SP &= " AS"

    SP &= " select StoricoChiamate.SIDOrganizzazione,"
    SP &= "   StoricoChiamate.SIDTipoChiamata,"
    SP &= " 	StoricoChiamate.AnnoRiferimento,"
    SP &= " 	StoricoChiamate.NumeroChiamata,"

    SP &= "   StoricoChiamateWorkLog.DataCreazione,"
    SP &= "   StoricoChiamateWorkLog.SIDUnico,"
    SP &= "   StoricoChiamateWorkLog.TestoWorkinfo,"
    SP &= " 	StoricoChiamateWorkLog.SwPublic,"
    SP &= " 	StoricoChiamateWorkLog.SIDOperatoreCreazione,"
    SP &= "   dbo.FNUserImage(StoricoChiamateWorkLog.SIDOrganizzazione, StoricoChiamateWorkLog.SIDOperatoreCreazione) as CreatorUserImage"

    ' The leading space keeps "from" apart from the alias "CreatorUserImage" once the fragments
    ' are joined.
    SP &= " from StoricoChiamate"

    SP &= " inner join StoricoChiamateWorkLog"
    ' All four key columns must match. A ticket with five public entries yields five rows.
    SP &= "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateWorkLog.SIDOrganizzazione"
    SP &= "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateWorkLog.SIDTipoChiamata"
    SP &= "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateWorkLog.AnnoRiferimento"
    SP &= "   and StoricoChiamate.NumeroChiamata = StoricoChiamateWorkLog.NumeroChiamata"

    ' The function's result is compared with the caller's login SID, so a ticket for which it
    ' returns null is never listed. original_login() keeps this tied to the connecting login even
    ' under EXECUTE AS.
    SP &= " where dbo.FNTicketContactDomainUser(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDTipoChiamata, StoricoChiamate.AnnoRiferimento, StoricoChiamate.NumeroChiamata) = suser_sid(original_login())"
    ' Both conditions must hold, so private or null-flag entries on contact tickets are left out.
    SP &= "   and StoricoChiamateWorklog.SwPublic = 1"

    Return SP
  End Function

  ''' <summary>
  ''' Viene creata una query di creazione completa che accorpa la creazione dei parametri e la definizione della sp
  ''' </summary>
  Public Overrides Function ScriptServicePack_3_5_0() As String
    ' questo metodo può essere omesso se la versione ServicePack si riduce solamente alla ricreazione dell'oggetto
    ' IN QUESTO CASO verrà utilizzato il metodo equivalente della classe "ElementoDatabaseGenerico"
    Return " CREATE VIEW [dbo].[" + Me.NomeOggetto + "]" + Me.ScriptCreazioneParametri_3_5_0()
  End Function

#End Region

End Class
