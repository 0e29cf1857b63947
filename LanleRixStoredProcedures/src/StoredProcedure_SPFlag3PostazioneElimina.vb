Public Class StoredProcedure_SPFlag3PostazioneElimina
	Inherits ElementoDatabaseGenerico

#Region " SQL Server 2005 "

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			' In this script only SupervisoriLanleRix gets execute; UtentiPublic can merely see the
			' definition.
			Dim Script$ = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
			' vbCr is the sole separator between the two grants, and T-SQL takes it as whitespace.
			Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
			Return Script
		End Get
	End Property

#End Region

#Region " SQL Server 2008 "

	Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
		Dim Script$

    ' Because + binds tighter than &, the literals are joined with + first and NomeOggetto is
    ' attached with &; with String operands both operators only concatenate.
    Script = "   @Ritorno [int] OUTPUT," + _
             "   @StringaErrore [nvarchar](4000) OUTPUT," + _
             "   @SIDOrganizzazione [uniqueidentifier]," + _
             "   @SIDFlag3Postazione [uniqueidentifier]" + _
             " WITH EXECUTE AS OWNER" + _
             " AS" + _
             " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    Return Script
  End Function

  Public Overrides Function ScriptServicePack_3_0_2() As String
    Dim Script$

    'Creazione oggetto
    Script = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
                        ScriptCreazioneParametri_3_0_2()

    Return Script
  End Function

  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim Script$

    Script = "   @Ritorno [int] OUTPUT," + _
             "   @StringaErrore [nvarchar](4000) OUTPUT," + _
             "   @SwTestaDirittiEsecuzione bit," + _
             "   @SIDOrganizzazione [uniqueidentifier]," + _
             "   @SIDFlag3Postazione [uniqueidentifier]" + _
             " WITH EXECUTE AS OWNER" + _
             " AS" + _
             " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    Return Script
  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim Script$

    'Creazione oggetto
    Script = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
                        ScriptCreazioneParametri_3_5_0()

    Return Script
  End Function

#End Region

  ''' <summary>
  ''' The schema version is handed to the base constructor before the three fixed values are
  ''' assigned.
  ''' </summary>
  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPFlag3PostazioneElimina"
    VersioneDiCreazione_inherited = New Version(3, 0, 2)
  End Sub

End Class
