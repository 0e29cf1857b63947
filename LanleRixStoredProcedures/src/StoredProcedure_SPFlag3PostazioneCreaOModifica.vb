Public Class StoredProcedure_SPFlag3PostazioneCreaOModifica
	Inherits ElementoDatabaseGenerico

#Region " SQL Server 2005 "

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			' Here UtentiPublic may only read the definition, and execute is granted to
			' SupervisoriLanleRix. The statements are joined by vbCr, which T-SQL takes as
			' whitespace.
			Dim Script$ = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
			Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
			Return Script
		End Get
	End Property

#End Region

#Region " SQL Server 2008 "

	Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
		Dim Script$

		' @Ritorno and @StringaErrore are OUTPUT, so the bound CLR method receives them by
		' reference. nvarchar(4000), used for both the error and the description, is the largest
		' length short of MAX.
		Script = "   @Ritorno [int] OUTPUT," & _
						 "   @StringaErrore [nvarchar](4000) OUTPUT," & _
						 "   @SIDOrganizzazione [uniqueidentifier]," & _
						 "   @SIDFlag3Postazione [uniqueidentifier]," & _
						 "   @DescrizioneFlag3Postazione [nvarchar](4000)" & _
						 " WITH EXECUTE AS OWNER" & _
						 " AS" & _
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

		' The comma after [nvarchar](4000) is there only because @SwDisabled follows. The order of
		' all seven parameters must match the CLR method's positional parameters.
		Script = "   @Ritorno [int] OUTPUT," & _
						 "   @StringaErrore [nvarchar](4000) OUTPUT," & _
						 "   @SwTestaDirittiEsecuzione bit," & _
						 "   @SIDOrganizzazione [uniqueidentifier]," & _
						 "   @SIDFlag3Postazione [uniqueidentifier]," & _
						 "   @DescrizioneFlag3Postazione [nvarchar](4000)," & _
						 "   @SwDisabled [bit]" & _
						 " WITH EXECUTE AS OWNER" & _
						 " AS" & _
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

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
		NomeOggetto_inherited = "SPFlag3PostazioneCreaOModifica"
    VersioneDiCreazione_inherited = New Version(3, 0, 2)
	End Sub

End Class
