''' <summary>
''' Describes the VWListOfAllTickets view over StoricoChiamate: its creation script and its grants.
''' </summary>
Public Class View_VWListOfAllTickets
   Inherits ElementoDatabaseGenerico

   ''' <summary>
   ''' Every instance describes the same view; only the schema version passed in varies, and it goes
   ''' straight to the base class before the fixed type, name and creation version are set.
   ''' </summary>
   Public Sub New(ByVal VersioneSchema As System.Version)
      ' Visual Basic requires the base constructor call to come first, so the three assignments
      ' below replace whatever values the base constructor may have left in those fields.
      MyBase.New(VersioneSchema)
      TipoOggetto_inherited = TipoOggetto.VIEW
      ' The scripts below read the name through NomeOggetto and wrap it themselves as [dbo].[...],
      ' so a name that already carried brackets or a schema would come out doubled.
      NomeOggetto_inherited = "VWListOfAllTickets"
      ' Creation version 3.5.0 matches the _3_5_0 script methods below.
      VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
   End Sub


   ''' <summary>Script di creazione dei permessi.</summary>
   Public Overrides ReadOnly Property ScriptGrant() As String
      Get
         ' The first statement is built here. For example, with NomeOggetto as VWListOfAllTickets
         ' it reads "grant view definition on [dbo].[VWListOfAllTickets] to [" plus UtentiPublic
         ' plus "]", followed by vbCr.
         Dim sResult As String
         ' Two statements separated by vbCr. View definition goes to public users, while select is
         ' limited to the three role groups.
         sResult = "grant view definition " & _
            "on [dbo].[" & NomeOggetto & "] " & _
            "to [" & UtentiPublic & "]" & vbCr
         ' The text is appended after that vbCr. Each role name gets its own brackets and is
         ' joined to the next with ", ". No separator follows the last role.
         sResult &= "grant select " & _
            "on [dbo].[" & NomeOggetto & "] " & _
            "to [" & SupervisoriLanleRix & "], " & _
            "[" & TeamLeadersLanleRix & "], " & _
            "[" & CallCenterLanleRix & "]"

         ' The string ends without a trailing vbCr, so splitting it on vbCr gives exactly two
         ' statements and no empty third one.
         Return sResult

      End Get
   End Property  'ScriptGrant

   ''' <summary>
   ''' With no access modifier, this function is Public by Visual Basic's default, like the override
   ''' below. The select reads StoricoChiamate without a schema prefix and passes plain columns
   ''' through unchanged. Derived columns come from dbo scalar functions evaluated per row. Most of
   ''' them take SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento and NumeroChiamata.
   ''' FNTicketTypeCode takes only the first two of these, and FNUserImage takes SIDOrganizzazione
   ''' and SIDOperatoreAssegnato. Every function result carries an alias because SQL Server requires
   ''' a name for each computed column in a view.
   ''' </summary>
   Overrides Function ScriptCreazioneParametri_3_5_0() As String

      ' Starts with " AS" so it can follow the view name directly. Every column but the last needs
      ' a trailing comma, and the final " from" carries its own space.
      Return " AS" & _
            " select SIDOrganizzazione," & _
               "   SIDTipoChiamata," & _
               "   dbo.FNTicketTypeCode(SIDOrganizzazione, SIDTipoChiamata) as TicketTypeCode," & _
               "   AnnoRiferimento," & _
               "   NumeroChiamata," & _
               "   TipoOggetto," & _
               "   SIDOggetto," & _
               "   dbo.FNTicketObjectIcon(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketObjectIcon," & _
               "   dbo.FNTicketObjectDescription(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketObjectDescription," & _
               "   SIDPostazioneContatto," & _
               "   dbo.FNTicketContactIcon(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactIcon," & _
               "   dbo.FNTicketContactDescription(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactDescription," & _
               "   dbo.FNTicketContactImage(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactImage," & _
               "   dbo.FNTicketContactDomainUser(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) as TicketContactDomainUser," & _
               "   NomeContattoAlternativo," & _
               "   TelefonoContattoAlternativo," & _
               "   EMailContattoAlternativo," & _
               "   IndirizzoContattoAlternativo," & _
               "   NoteContattoAlternativo," & _
               "   SIDTipoProblema1," & _
               "   SIDTipoProblema2," & _
               "   SIDTipoProblema3," & _
               "   TitoloProblema," & _
               "   NoteProblema," & _
               "   DataApertura," & _
               "   SIDOperatoreApertura," & _
               "   SIDFornitoreSupporto," & _
               "   SIDContratto," & _
               "   SIDPriorità," & _
               "   SIDCopertura," & _
               "   CodiceChiamataEsterna," & _
               "   DataScadenzaAttività," & _
               "   PercentualeCompletamento," & _
               "   SIDTipoGruppoSupporto1," & _
               "   SIDTipoGruppoSupporto2," & _
               "   SIDGruppoSupporto," & _
               "   DataPrimaAssegnazione," & _
               "   SIDOperatorePrimaAssegnazione," & _
               "   DataAssegnazioneCorrente," & _
               "   SIDOperatoreAssegnazione," & _
               "   SIDOperatoreAssegnato," & _
               "   dbo.FNUserImage(SIDOrganizzazione, SIDOperatoreAssegnato) as AssignedUserImage," & _
               "   DataAnnullamento," & _
               "   SIDOperatoreAnnullamento," & _
               "   DataApprovazione," & _
               "   SIDOperatoreApprovazione," & _
               "   SwChiamataApprovata," & _
               "   DataPrimaLavorazione," & _
               "   SIDOperatorePrimaLavorazione," & _
               "   DataLavorazioneCorrente," & _
               "   DataSospensione," & _
               "   SIDOperatoreSospensione," & _
               "   SIDSospensione," & _
               "   DataChiusura," & _
               "   SIDOperatoreChiusura," & _
               "   SIDTipoSoluzione1," & _
               "   SIDTipoSoluzione2," & _
               "   SIDTipoSoluzione3," & _
               "   NoteSoluzione," & _
               "   DataValutazione," & _
               "   SIDOperatoreValutazione," & _
               "   Valutazione," & _
               "   NoteValutazione," & _
               "   DataRiapertura," & _
               "   SIDOperatoreRiapertura," & _
               "   SIDFlag1," & _
               "   NoteFlag1," & _
               "   SIDFlag2," & _
               "   NoteFlag2," & _
               "   SIDFlag3," & _
               "   NoteFlag3," & _
               "   SIDOperatoreModifica," & _
               "   DataModifica," & _
               "   UltimoProgressivoModifica," & _
               "   UltimoProgressivoLogStatoEAssegnazioni," & _
               "   UltimoProgressivoSospensione," & _
               "   UltimoProgressivoLavorazione" & _
            " from StoricoChiamate"

   End Function 'ScriptCreazioneParametri_3_5_0

   ''' <summary>
   ''' Builds the full CREATE VIEW statement from the shared column body.
   ''' </summary>
   Public Overrides Function ScriptServicePack_3_5_0() As String

      ' The name and body are joined with no separator, so the space that opens " AS" in
      ' ScriptCreazioneParametri_3_5_0 is what keeps "]AS" from forming.
      Return " CREATE VIEW " & _
            "[dbo].[" & NomeOggetto & "]" & _
            ScriptCreazioneParametri_3_5_0()

   End Function 'ScriptServicePack_3_5_0


End Class
