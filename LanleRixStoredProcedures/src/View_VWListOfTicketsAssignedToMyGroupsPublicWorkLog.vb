Public Class View_VWListOfTicketsAssignedToMyGroupsPublicWorkLog : Inherits ElementoDatabaseGenerico

#Region " Costruttori "

  Public Sub New(ByVal VersioneSchema As System.Version)
    MyBase.New(VersioneSchema)

    Me.TipoOggetto_inherited = TipoOggetto.VIEW
    Me.NomeOggetto_inherited = "VWListOfTicketsAssignedToMyGroupsPublicWorkLog"
    Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

  End Sub

#End Region

#Region " Restituzione query di creazione degli oggetti "

  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim SP As String = ""

      ' Select and view definition both go to UtentiPublic.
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

    ' The leading space stops "from" from fusing with the preceding alias.
    SP &= " from StoricoChiamate"

    SP &= " inner join StoricoChiamateWorkLog"
    ' All four key columns must match, so entries of a same-numbered ticket in another year or
    ' type are not attached.
    SP &= "   on StoricoChiamate.SIDOrganizzazione = StoricoChiamateWorkLog.SIDOrganizzazione"
    SP &= "   and StoricoChiamate.SIDTipoChiamata = StoricoChiamateWorkLog.SIDTipoChiamata"
    SP &= "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateWorkLog.AnnoRiferimento"
    SP &= "   and StoricoChiamate.NumeroChiamata = StoricoChiamateWorkLog.NumeroChiamata"

    ' The ticket's two group types and its group are passed, with a literal 0x0 as the fifth
    ' argument. Only a return of exactly 1 keeps the ticket, so 0 or null hide it. No login is
    ' passed here.
    SP &= " where dbo.FNIsSupportGroupMember(StoricoChiamate.SIDOrganizzazione, StoricoChiamate.SIDTipoGruppoSupporto1, StoricoChiamate.SIDTipoGruppoSupporto2, StoricoChiamate.SIDGruppoSupporto, 0x0) = 1"
    ' Private entries stay out even for group members.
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
