Public Class View_VWListOfTicketsCreatedByMePublicWorkLog : Inherits ElementoDatabaseGenerico

#Region " Costruttori "

  Public Sub New(ByVal VersioneSchema As System.Version)
    MyBase.New(VersioneSchema)

    Me.TipoOggetto_inherited = TipoOggetto.VIEW
    Me.NomeOggetto_inherited = "VWListOfTicketsCreatedByMePublicWorkLog"
    Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

  End Sub

#End Region

#Region " Restituzione query di creazione degli oggetti "

  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim SP As String = ""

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

    ' ScriptServicePack_3_5_0 appends this directly after the view name, so the space before AS
    ' keeps the two apart.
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

    ' Each piece begins with a space. Removing it would fuse tokens, for example into
    ' "CreatorUserImagefrom".
    SP &= " from StoricoChiamate"

    SP &= " inner join StoricoChiamateWorkLog"
    ' With the four-column key there is one output row per public entry, and none for tickets
    ' lacking entries.
    SP &= "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateWorkLog.SIDOrganizzazione"
    SP &= "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateWorkLog.SIDTipoChiamata"
    SP &= "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateWorkLog.AnnoRiferimento"
    SP &= "   and StoricoChiamate.NumeroChiamata = StoricoChiamateWorkLog.NumeroChiamata"

    ' This filters on the ticket's opener, resolved through original_login(), so EXECUTE AS does
    ' not change the set. Tickets with a null opener never match.
    SP &= " where StoricoChiamate.SIDOperatoreApertura = suser_sid(original_login())"
    ' Entries with SwPublic 0 or null are dropped.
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
