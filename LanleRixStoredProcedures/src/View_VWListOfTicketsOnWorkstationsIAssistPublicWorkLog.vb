Public Class View_VWListOfTicketsOnWorkstationsIAssistPublicWorkLog : Inherits ElementoDatabaseGenerico

#Region " Costruttori "

  Public Sub New(ByVal VersioneSchema As System.Version)
    MyBase.New(VersioneSchema)

    Me.TipoOggetto_inherited = TipoOggetto.VIEW
    Me.NomeOggetto_inherited = "VWListOfTicketsOnWorkstationsIAssistPublicWorkLog"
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

    ' Each fragment starts with a space because the pieces are concatenated bare. Without it this
    ' would read "CreatorUserImagefrom".
    SP &= " from StoricoChiamate"

    SP &= " inner join StoricoChiamateWorkLog"
    ' The four columns form the ticket key, and an entry joins only when all four match. Tickets
    ' without entries produce no rows, and a ticket with three entries produces three.
    SP &= "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateWorkLog.SIDOrganizzazione"
    SP &= "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateWorkLog.SIDTipoChiamata"
    SP &= "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateWorkLog.AnnoRiferimento"
    SP &= "   and StoricoChiamate.NumeroChiamata = StoricoChiamateWorkLog.NumeroChiamata"

    ' Only tickets on a workstation the caller assists are kept; a 0 or NULL result drops the row.
    SP &= " where dbo.FNIsAWorkstationIAssist(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDOggetto) = 1"
    ' Only entries with SwPublic equal to 1 are kept; 0 or null are left out.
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
