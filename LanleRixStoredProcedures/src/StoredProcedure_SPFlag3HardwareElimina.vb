Public Class StoredProcedure_SPFlag3HardwareElimina
	Inherits ElementoDatabaseGenerico

#Region " SQL Server 2005 "

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			' The definition is visible to UtentiPublic, and here execute goes only to
			' SupervisoriLanleRix. vbCr splits the grants and counts as whitespace in T-SQL.
			Dim Script$ = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
			Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
			Return Script
		End Get
	End Property

#End Region

#Region " SQL Server 2008 "

	Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
		Dim Script$

    ' WITH EXECUTE AS OWNER runs the procedure as its owner. EXTERNAL NAME takes NomeOggetto as
    ' the method name, so the CLR class must expose a method named exactly like the procedure.
    Script = "   @Ritorno [int] OUTPUT," + _
             "   @StringaErrore [nvarchar](4000) OUTPUT," + _
             "   @SIDOrganizzazione [uniqueidentifier]," + _
             "   @SIDFlag3Hardware [uniqueidentifier]" + _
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
             "   @SIDFlag3Hardware [uniqueidentifier]" + _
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
    NomeOggetto_inherited = "SPFlag3HardwareElimina"
    VersioneDiCreazione_inherited = New Version(3, 0, 2)
  End Sub

End Class
