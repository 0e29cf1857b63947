Public Class StoredProcedure_SPFlag2HardwareCreaOModifica
	Inherits ElementoDatabaseGenerico

#Region " SQL Server 2005 "

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			' This script gives UtentiPublic only view definition, and execute goes to
			' SupervisoriLanleRix.
			Dim Script$ = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
			Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
			Return Script
		End Get
	End Property

#End Region

#Region " SQL Server 2008 "

	Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
		Dim Script$

		' @Ritorno and @StringaErrore are OUTPUT, so the bound CLR method takes them by reference.
		' nvarchar(4000) is the largest nvarchar length short of MAX.
		Script = "   @Ritorno [int] OUTPUT," & _
						 "   @StringaErrore [nvarchar](4000) OUTPUT," & _
						 "   @SIDOrganizzazione [uniqueidentifier]," & _
						 "   @SIDFlag2Hardware [uniqueidentifier]," & _
						 "   @DescrizioneFlag2Hardware [nvarchar](4000)" & _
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

		' SQL Server binds CLR parameters by position, so this order, including the two added bit
		' flags, must equal the bound method's parameter order.
		Script = "   @Ritorno [int] OUTPUT," & _
						 "   @StringaErrore [nvarchar](4000) OUTPUT," & _
						 "   @SwTestaDirittiEsecuzione bit," & _
						 "   @SIDOrganizzazione [uniqueidentifier]," & _
						 "   @SIDFlag2Hardware [uniqueidentifier]," & _
						 "   @DescrizioneFlag2Hardware [nvarchar](4000)," & _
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
		NomeOggetto_inherited = "SPFlag2HardwareCreaOModifica"
    ' 3.0.2 is the same version as the oldest ScriptServicePack override in this class.
    VersioneDiCreazione_inherited = New Version(3, 0, 2)
	End Sub

End Class
