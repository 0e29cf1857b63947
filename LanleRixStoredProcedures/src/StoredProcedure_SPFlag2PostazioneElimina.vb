Public Class StoredProcedure_SPFlag2PostazioneElimina
	Inherits ElementoDatabaseGenerico

#Region " SQL Server 2005 "

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			' View definition is granted to UtentiPublic, but in this script execute goes only to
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

    ' EXTERNAL NAME is given as assembly, class, method. The bracketed class part keeps its dots
    ' inside one identifier, and the method part is NomeOggetto, so the procedure and its CLR
    ' method carry the same name.
    Script = "   @Ritorno [int] OUTPUT," + _
             "   @StringaErrore [nvarchar](4000) OUTPUT," + _
             "   @SIDOrganizzazione [uniqueidentifier]," + _
             "   @SIDFlag2Postazione [uniqueidentifier]" + _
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

    ' @SwTestaDirittiEsecuzione is written as bare bit without brackets, unlike the other types;
    ' T-SQL accepts both forms.
    Script = "   @Ritorno [int] OUTPUT," + _
             "   @StringaErrore [nvarchar](4000) OUTPUT," + _
             "   @SwTestaDirittiEsecuzione bit," + _
             "   @SIDOrganizzazione [uniqueidentifier]," + _
             "   @SIDFlag2Postazione [uniqueidentifier]" + _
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
    NomeOggetto_inherited = "SPFlag2PostazioneElimina"
    VersioneDiCreazione_inherited = New Version(3, 0, 2)
  End Sub

End Class
