''' <summary>
''' Describes the CLR-backed stored procedure SPCancelATicketOnAnHardwareObjectInAWorkstationIAssist
''' to ElementoDatabaseGenerico. The constructor records its kind, its name and creation version
''' 3.5.0, and ScriptGrant yields its permission statements. ScriptServicePack_3_5_0 returns the
''' CREATE PROCEDURE text by prefixing the header to the parameter block built by
''' ScriptCreazioneParametri_3_5_0. Every generated statement embeds NomeOggetto, so the name set in
''' the constructor also fixes the CLR method bound by EXTERNAL NAME.
''' </summary>
Public Class StoredProcedure_SPCancelATicketOnAnHardwareObjectInAWorkstationIAssist
   Inherits ElementoDatabaseGenerico

   Public Sub New(ByVal VersioneSchema As Version)
      MyBase.New(VersioneSchema)

      TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
      NomeOggetto_inherited = "SPCancelATicketOnAnHardwareObjectInAWorkstationIAssist"

      VersioneDiCreazione_inherited = New Version(3, 5, 0)
   End Sub

   Public Overrides ReadOnly Property ScriptGrant As String
      Get
         Dim CreazioneStr As String = ""

         ' Both grants go to UtentiPublic, so that principal can both read and run the procedure;
         ' the two statements are joined by a bare carriage return (vbCr), not CRLF.
         CreazioneStr = String.Concat(CreazioneStr, "grant view definition on [dbo].[", NomeOggetto, "] to [", UtentiPublic, "]" & vbCr)
         CreazioneStr = String.Concat(CreazioneStr, "grant execute on [dbo].[", NomeOggetto, "] to [", UtentiPublic, "]")

         Return CreazioneStr
      End Get
   End Property


#Region "Script Quarto Giro"
   Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
      Dim CreazioneStr As String = ""

      ' Each fragment starts with spaces and every one but the last ends with a comma, because the
      ' pieces are concatenated with no separator; a parameter appended after @SwPublic needs a
      ' comma added to that line.
      CreazioneStr = String.Concat(CreazioneStr, "   @Ritorno [int] OUTPUT,")
      CreazioneStr = String.Concat(CreazioneStr, "   @StringaErrore [nvarchar](4000) OUTPUT,")
      CreazioneStr = String.Concat(CreazioneStr, "   @SwTestaDirittiEsecuzione [bit],")
      CreazioneStr = String.Concat(CreazioneStr, "   @SIDOrganizzazione [uniqueidentifier],")
      CreazioneStr = String.Concat(CreazioneStr, "   @SIDTipoChiamata [uniqueidentifier],")
      CreazioneStr = String.Concat(CreazioneStr, "   @AnnoRiferimento [smallint],")
      CreazioneStr = String.Concat(CreazioneStr, "   @NumeroChiamata [int],")
      CreazioneStr = String.Concat(CreazioneStr, "   @TestoWorkinfo [nvarchar](max),")
      CreazioneStr = String.Concat(CreazioneStr, "   @SwPublic [bit]")
      CreazioneStr = String.Concat(CreazioneStr, " WITH EXECUTE AS OWNER")
      CreazioneStr = String.Concat(CreazioneStr, " AS")
      CreazioneStr = String.Concat(CreazioneStr, " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[", NomeOggetto, "]")

      Return CreazioneStr
   End Function

   Public Overrides Function ScriptServicePack_3_5_0() As String
      Dim CreazioneStr As String = ""

      CreazioneStr = String.Concat(CreazioneStr, " CREATE PROCEDURE [dbo].[", NomeOggetto, "]")
      CreazioneStr = String.Concat(CreazioneStr, ScriptCreazioneParametri_3_5_0())

      Return CreazioneStr
   End Function
#End Region

End Class
