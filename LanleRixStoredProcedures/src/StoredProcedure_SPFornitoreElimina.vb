''' <summary>
''' Registers the CLR stored procedure SPFornitoreElimina with ElementoDatabaseGenerico and gives
''' its creation script at four schema steps: 2.5.9, 3.0.0, 3.0.3 and 3.5.0. For each step,
''' ScriptServicePack_x prefixes the CREATE PROCEDURE header to the parameter block built by
''' ScriptCreazioneParametri_x, which ends with EXECUTE AS OWNER and the EXTERNAL NAME binding to a
''' CLR method named after NomeOggetto. The creation version is recorded as 2.5.0, while the
''' earliest script is tagged 2.5.9.
''' </summary>
Public Class StoredProcedure_SPFornitoreElimina
   Inherits ElementoDatabaseGenerico

   Public Sub New(ByVal VersioneSchema As Version)
      MyBase.New(VersioneSchema)

      TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
      NomeOggetto_inherited = "SPFornitoreElimina"

      VersioneDiCreazione_inherited = New Version(2, 5, 0)
   End Sub

   Public Overrides ReadOnly Property ScriptGrant As String
      Get
         Dim CreazioneStr As String = ""

         ' The two statements are separated only by a carriage return. UtentiPublic may read
         ' the definition, but only SupervisoriLanleRix may execute the procedure.
         CreazioneStr = String.Concat(CreazioneStr, "grant view definition on [dbo].[", NomeOggetto, "] to [", UtentiPublic, "]" & vbCr)
         CreazioneStr = String.Concat(CreazioneStr, "grant execute on [dbo].[", NomeOggetto, "] to [", SupervisoriLanleRix, "]")

         Return CreazioneStr
      End Get
   End Property


#Region "Script Primo Giro"
   Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
      Dim CreazioneStr As String = ""

      ' The 2.5.9 list has three parameters: @Ritorno OUTPUT and the two identifiers;
      ' @SIDFornitore is last, hence its missing comma.
      CreazioneStr = String.Concat(CreazioneStr, "   @Ritorno [int] OUTPUT,")
      CreazioneStr = String.Concat(CreazioneStr, "   @SIDOrganizzazione [uniqueidentifier],")
      CreazioneStr = String.Concat(CreazioneStr, "   @SIDFornitore [uniqueidentifier]")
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
   ''' Same three parameters as 2.5.9, so at 3.0.0 the procedure is recreated with an unchanged
   ''' signature.
   ''' </summary>
   Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
      Dim CreazioneStr As String = ""

      CreazioneStr = String.Concat(CreazioneStr, "   @Ritorno [int] OUTPUT,")
      CreazioneStr = String.Concat(CreazioneStr, "   @SIDOrganizzazione [uniqueidentifier],")
      CreazioneStr = String.Concat(CreazioneStr, "   @SIDFornitore [uniqueidentifier]")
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
      ' @StringaErrore OUTPUT is added at 3.0.3 as the second parameter, giving four; the CLR
      ' method must take them in this order.
      CreazioneStr = String.Concat(CreazioneStr, "   @StringaErrore [nvarchar](4000) OUTPUT,")
      CreazioneStr = String.Concat(CreazioneStr, "   @SIDOrganizzazione [uniqueidentifier],")
      CreazioneStr = String.Concat(CreazioneStr, "   @SIDFornitore [uniqueidentifier]")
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

      ' The 3.5.0 list has five parameters: @SwTestaDirittiEsecuzione comes in third, after both
      ' outputs and before @SIDOrganizzazione, which moves from third to fourth.
      CreazioneStr = String.Concat(CreazioneStr, "   @Ritorno [int] OUTPUT,")
      CreazioneStr = String.Concat(CreazioneStr, "   @StringaErrore [nvarchar](4000) OUTPUT,")
      CreazioneStr = String.Concat(CreazioneStr, "   @SwTestaDirittiEsecuzione [bit],")
      CreazioneStr = String.Concat(CreazioneStr, "   @SIDOrganizzazione [uniqueidentifier],")
      CreazioneStr = String.Concat(CreazioneStr, "   @SIDFornitore [uniqueidentifier]")
      CreazioneStr = String.Concat(CreazioneStr, " WITH EXECUTE AS OWNER")
      CreazioneStr = String.Concat(CreazioneStr, " AS")
      CreazioneStr = String.Concat(CreazioneStr, " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[", NomeOggetto, "]")

      Return CreazioneStr
   End Function

   Public Overrides Function ScriptServicePack_3_5_0() As String
      Dim CreazioneStr As String = ""

      ' Concatenation gives " CREATE PROCEDURE [dbo].[SPFornitoreElimina]   @Ritorno [int] OUTPUT,
      ' @StringaErrore ... AS EXTERNAL NAME
      ' [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[SPFornitoreElimina]"; every
      ' fragment's leading space keeps the tokens apart.
      CreazioneStr = String.Concat(CreazioneStr, " CREATE PROCEDURE [dbo].[", NomeOggetto, "]")
      CreazioneStr = String.Concat(CreazioneStr, ScriptCreazioneParametri_3_5_0())

      Return CreazioneStr
   End Function
#End Region

End Class
