Public Class StoredProcedure_SPFlag1PostazioneElimina
	Inherits ElementoDatabaseGenerico

#Region " SQL Server 2005 "

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			' Here UtentiPublic may view the definition, and only SupervisoriLanleRix receives
			' execute.
			Dim Script$ = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
			' The vbCr before this line is the only gap between the two grant statements, and
			' T-SQL reads it as whitespace.
			Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
			Return Script
		End Get
	End Property

#End Region

#Region " SQL Server 2008 "

	Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
		Dim Script$

    ' WITH EXECUTE AS OWNER makes the procedure run under its owner's context. EXTERNAL NAME names
    ' assembly, class and method in that order, and the method part comes from NomeOggetto, so the
    ' procedure and its CLR method share one name.
    Script = "   @Ritorno [int] OUTPUT," + _
             "   @StringaErrore [nvarchar](4000) OUTPUT," + _
             "   @SIDOrganizzazione [uniqueidentifier]," + _
             "   @SIDFlag1Postazione [uniqueidentifier]" + _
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
             "   @SIDFlag1Postazione [uniqueidentifier]" + _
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

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPFlag1PostazioneElimina"
    VersioneDiCreazione_inherited = New Version(3, 0, 2)
  End Sub

End Class
