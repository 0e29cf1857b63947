Public Class StoredProcedure_SPFlag1PostazioneCreaOModifica
	Inherits ElementoDatabaseGenerico

#Region " SQL Server 2005 "

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			' The two grants are separated only by vbCr, which T-SQL treats as whitespace: view
			' definition goes to UtentiPublic, execute to SupervisoriLanleRix, with nothing but
			' whitespace between the two statements.
			Dim Script$ = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
			Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
			Return Script
		End Get
	End Property

#End Region

#Region " SQL Server 2008 "

	Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
		Dim Script$

		Script = "   @Ritorno [int] OUTPUT," & _
						 "   @StringaErrore [nvarchar](4000) OUTPUT," & _
						 "   @SIDOrganizzazione [uniqueidentifier]," & _
						 "   @SIDFlag1Postazione [uniqueidentifier]," & _
						 "   @DescrizioneFlag1Postazione [nvarchar](4000)" & _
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

		' The description line ends in a comma here because @SwDisabled follows it; without that
		' comma the CREATE PROCEDURE text would not parse.
		Script = "   @Ritorno [int] OUTPUT," & _
						 "   @StringaErrore [nvarchar](4000) OUTPUT," & _
						 "   @SwTestaDirittiEsecuzione bit," & _
						 "   @SIDOrganizzazione [uniqueidentifier]," & _
						 "   @SIDFlag1Postazione [uniqueidentifier]," & _
						 "   @DescrizioneFlag1Postazione [nvarchar](4000)," & _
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
		NomeOggetto_inherited = "SPFlag1PostazioneCreaOModifica"
    VersioneDiCreazione_inherited = New Version(3, 0, 2)
	End Sub

End Class
