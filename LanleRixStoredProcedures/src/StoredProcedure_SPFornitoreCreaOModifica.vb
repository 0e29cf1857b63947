''' <summary>
''' Registers the CLR stored procedure SPFornitoreCreaOModifica with ElementoDatabaseGenerico and
''' supplies one CREATE PROCEDURE script for each of four schema steps: 2.5.9, 3.0.0, 3.0.3 and
''' 3.5.0. Each ScriptServicePack_x prepends the "CREATE PROCEDURE [dbo].[name]" header to the
''' output of its matching ScriptCreazioneParametri_x, so a parameter change belongs in the
''' creation-parameters method of that step. The constructor's name feeds both the SQL object name
''' and the EXTERNAL NAME method. The creation version is recorded as 2.5.0, while the earliest
''' script here is tagged 2.5.9.
''' </summary>
Public Class StoredProcedure_SPFornitoreCreaOModifica
   Inherits ElementoDatabaseGenerico

   Public Sub New(ByVal VersioneSchema As Version)
      MyBase.New(VersioneSchema)

      TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
      NomeOggetto_inherited = "SPFornitoreCreaOModifica"

      VersioneDiCreazione_inherited = New Version(2, 5, 0)
   End Sub

   Public Overrides ReadOnly Property ScriptGrant As String
      Get
         Dim CreazioneStr As String = ""

         ' The two statements are separated only by a carriage return. Anyone in UtentiPublic
         ' may read the definition, but only SupervisoriLanleRix may execute it.
         CreazioneStr = String.Concat(CreazioneStr, "grant view definition on [dbo].[", NomeOggetto, "] to [", UtentiPublic, "]" & vbCr)
         CreazioneStr = String.Concat(CreazioneStr, "grant execute on [dbo].[", NomeOggetto, "] to [", SupervisoriLanleRix, "]")

         Return CreazioneStr
      End Get
   End Property


#Region "Script Primo Giro"
   Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
      Dim CreazioneStr As String = ""

      ' The 2.5.9 signature has four parameters with only @Ritorno returned; @DescrizioneFornitore
      ' is last, so it carries no trailing comma.
      CreazioneStr = String.Concat(CreazioneStr, "   @Ritorno [int] OUTPUT,")
      CreazioneStr = String.Concat(CreazioneStr, "   @SIDOrganizzazione [uniqueidentifier],")
      CreazioneStr = String.Concat(CreazioneStr, "   @SIDFornitore [uniqueidentifier],")
      CreazioneStr = String.Concat(CreazioneStr, "   @DescrizioneFornitore [nvarchar](4000)")
      CreazioneStr = String.Concat(CreazioneStr, " WITH EXECUTE AS OWNER")
      CreazioneStr = String.Concat(CreazioneStr, " AS")
      CreazioneStr = String.Concat(CreazioneStr, " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[", NomeOggetto, "]")

      Return CreazioneStr
   End Function

   Public Overrides Function ScriptServicePack_2_5_9() As String
      Dim CreazioneStr As String = ""

      CreazioneStr = String.Concat(CreazioneStr, " CREATE PROCEDURE [dbo].[", NomeOggetto, "]")
      CreazioneStr = String.Concat(CreazioneStr, ScriptCreazioneParametri_2_5_9())

      Return CreazioneStr
   End Function
#End Region

#Region "Script Secondo Giro"
   ''' <summary>
   ''' Identical to the 2.5.9 list word for word, so the 3.0.0 script recreates the procedure with
   ''' the same four parameters.
   ''' </summary>
   Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
      Dim CreazioneStr As String = ""

      CreazioneStr = String.Concat(CreazioneStr, "   @Ritorno [int] OUTPUT,")
      CreazioneStr = String.Concat(CreazioneStr, "   @SIDOrganizzazione [uniqueidentifier],")
      CreazioneStr = String.Concat(CreazioneStr, "   @SIDFornitore [uniqueidentifier],")
      CreazioneStr = String.Concat(CreazioneStr, "   @DescrizioneFornitore [nvarchar](4000)")
      CreazioneStr = String.Concat(CreazioneStr, " WITH EXECUTE AS OWNER")
      CreazioneStr = String.Concat(CreazioneStr, " AS")
      CreazioneStr = String.Concat(CreazioneStr, " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[", NomeOggetto, "]")

      Return CreazioneStr
   End Function

   Public Overrides Function ScriptServicePack_3_0_0() As String
      Dim CreazioneStr As String = ""

      CreazioneStr = String.Concat(CreazioneStr, " CREATE PROCEDURE [dbo].[", NomeOggetto, "]")
      CreazioneStr = String.Concat(CreazioneStr, ScriptCreazioneParametri_3_0_0())

      Return CreazioneStr
   End Function
#End Region

#Region "Script Terzo Giro"
   Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
      Dim CreazioneStr As String = ""

      CreazioneStr = String.Concat(CreazioneStr, "   @Ritorno [int] OUTPUT,")
      ' @StringaErrore OUTPUT first appears at 3.0.3, second after @Ritorno; positions matter
      ' because the CLR method's parameters must match these in number, order and type.
      CreazioneStr = String.Concat(CreazioneStr, "   @StringaErrore [nvarchar](4000) OUTPUT,")
      CreazioneStr = String.Concat(CreazioneStr, "   @SIDOrganizzazione [uniqueidentifier],")
      CreazioneStr = String.Concat(CreazioneStr, "   @SIDFornitore [uniqueidentifier],")
      CreazioneStr = String.Concat(CreazioneStr, "   @DescrizioneFornitore [nvarchar](4000)")
      CreazioneStr = String.Concat(CreazioneStr, " WITH EXECUTE AS OWNER")
      CreazioneStr = String.Concat(CreazioneStr, " AS")
      CreazioneStr = String.Concat(CreazioneStr, " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[", NomeOggetto, "]")

      Return CreazioneStr
   End Function

   Public Overrides Function ScriptServicePack_3_0_3() As String
      Dim CreazioneStr As String = ""

      CreazioneStr = String.Concat(CreazioneStr, " CREATE PROCEDURE [dbo].[", NomeOggetto, "]")
      CreazioneStr = String.Concat(CreazioneStr, ScriptCreazioneParametri_3_0_3())

      Return CreazioneStr
   End Function
#End Region

#Region "Script Quarto Giro"
   Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
      Dim CreazioneStr As String = ""

      ' At 3.5.0 the list grows to 15 parameters: @SwTestaDirittiEsecuzione enters third, moving
      ' @SIDOrganizzazione from third to fourth, and ten fields follow @SIDFornitore.
      CreazioneStr = String.Concat(CreazioneStr, "   @Ritorno [int] OUTPUT,")
      CreazioneStr = String.Concat(CreazioneStr, "   @StringaErrore [nvarchar](4000) OUTPUT,")
      CreazioneStr = String.Concat(CreazioneStr, "   @SwTestaDirittiEsecuzione [bit],")
      CreazioneStr = String.Concat(CreazioneStr, "   @SIDOrganizzazione [uniqueidentifier],")
      CreazioneStr = String.Concat(CreazioneStr, "   @SIDFornitore [uniqueidentifier],")
      ' @DescrizioneFornitore now ends with a comma, unlike in the older lists, because it is no
      ' longer the last parameter.
      CreazioneStr = String.Concat(CreazioneStr, "   @DescrizioneFornitore [nvarchar](4000),")
      CreazioneStr = String.Concat(CreazioneStr, "   @SwDisabled [bit],")
      CreazioneStr = String.Concat(CreazioneStr, "   @Indirizzo [nvarchar](4000),")
      CreazioneStr = String.Concat(CreazioneStr, "   @Telefono [nvarchar](4000),")
      CreazioneStr = String.Concat(CreazioneStr, "   @Email [nvarchar](4000),")
      CreazioneStr = String.Concat(CreazioneStr, "   @SitoWeb [nvarchar](4000),")
      CreazioneStr = String.Concat(CreazioneStr, "   @NoteFornitore [nvarchar](max),")
      ' The three default descriptions are fixed-length nchar(255), unlike the nvarchar fields
      ' above, so shorter values reach the procedure padded with spaces to 255 characters.
      CreazioneStr = String.Concat(CreazioneStr, "   @DescrizioneContrattoPredefinito [nchar](255),")
      CreazioneStr = String.Concat(CreazioneStr, "   @DescrizionePrioritàPredefinita [nchar](255),")
      ' The last parameter has no comma, so the following " WITH EXECUTE AS OWNER" closes the
      ' list; a new trailing parameter needs a comma added here.
      CreazioneStr = String.Concat(CreazioneStr, "   @DescrizioneCoperturaPredefinita [nchar](255)")
      CreazioneStr = String.Concat(CreazioneStr, " WITH EXECUTE AS OWNER")
      CreazioneStr = String.Concat(CreazioneStr, " AS")
      CreazioneStr = String.Concat(CreazioneStr, " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[", NomeOggetto, "]")

      Return CreazioneStr
   End Function

   Public Overrides Function ScriptServicePack_3_5_0() As String
      Dim CreazioneStr As String = ""

      CreazioneStr = String.Concat(CreazioneStr, " CREATE PROCEDURE [dbo].[", NomeOggetto, "]")
      ' Only this step's header and parameter block are combined; the older steps keep their own
      ' lists, so editing this method leaves the 2.5.9–3.0.3 scripts unchanged.
      CreazioneStr = String.Concat(CreazioneStr, ScriptCreazioneParametri_3_5_0())

      Return CreazioneStr
   End Function
#End Region

End Class
