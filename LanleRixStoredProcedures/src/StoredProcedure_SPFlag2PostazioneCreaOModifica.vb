Public Class StoredProcedure_SPFlag2PostazioneCreaOModifica
	Inherits ElementoDatabaseGenerico

#Region " SQL Server 2005 "

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			' UtentiPublic gets only view definition and SupervisoriLanleRix gets execute. The
			' vbCr between the statements is plain whitespace to T-SQL.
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
						 "   @SIDFlag2Postazione [uniqueidentifier]," & _
						 "   @DescrizioneFlag2Postazione [nvarchar](4000)" & _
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

		' With @SwDisabled appended, the description line must end in a comma, and the CLR method
		' must take the same seven parameters in this order.
		Script = "   @Ritorno [int] OUTPUT," & _
						 "   @StringaErrore [nvarchar](4000) OUTPUT," & _
						 "   @SwTestaDirittiEsecuzione bit," & _
						 "   @SIDOrganizzazione [uniqueidentifier]," & _
						 "   @SIDFlag2Postazione [uniqueidentifier]," & _
						 "   @DescrizioneFlag2Postazione [nvarchar](4000)," & _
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
		NomeOggetto_inherited = "SPFlag2PostazioneCreaOModifica"
    VersioneDiCreazione_inherited = New Version(3, 0, 2)
	End Sub

End Class
