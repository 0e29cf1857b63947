Public Class StoredProcedure_SPFlag3HardwareCreaOModifica
	Inherits ElementoDatabaseGenerico

#Region " SQL Server 2005 "

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			' The grants are separated only by vbCr, which T-SQL reads as whitespace; here execute
			' goes solely to SupervisoriLanleRix.
			Dim Script$ = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
			Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
			Return Script
		End Get
	End Property

#End Region

#Region " SQL Server 2008 "

	Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
		Dim Script$

		' Each piece starts with whitespace, so the joined text reads "[nvarchar](4000) WITH
		' EXECUTE AS OWNER AS EXTERNAL NAME ..." with every token separate.
		Script = "   @Ritorno [int] OUTPUT," & _
						 "   @StringaErrore [nvarchar](4000) OUTPUT," & _
						 "   @SIDOrganizzazione [uniqueidentifier]," & _
						 "   @SIDFlag3Hardware [uniqueidentifier]," & _
						 "   @DescrizioneFlag3Hardware [nvarchar](4000)" & _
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

		' These seven parameters are listed in this order because SQL Server maps them by position
		' onto the CLR method, with the OUTPUT ones mapped onto by-reference parameters.
		Script = "   @Ritorno [int] OUTPUT," & _
						 "   @StringaErrore [nvarchar](4000) OUTPUT," & _
						 "   @SwTestaDirittiEsecuzione bit," & _
						 "   @SIDOrganizzazione [uniqueidentifier]," & _
						 "   @SIDFlag3Hardware [uniqueidentifier]," & _
						 "   @DescrizioneFlag3Hardware [nvarchar](4000)," & _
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
    NomeOggetto_inherited = "SPFlag3HardwareCreaOModifica"
    ' Creation version 3.0.2 matches the oldest ScriptServicePack override in this class.
    VersioneDiCreazione_inherited = New Version(3, 0, 2)
	End Sub

End Class
