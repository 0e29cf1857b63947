Public Class StoredProcedure_SPFlag2HardwareElimina
	Inherits ElementoDatabaseGenerico

#Region " SQL Server 2005 "

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			' In this script UtentiPublic receives only view definition, and execute goes to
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

    ' Leading spaces on each piece keep the tokens apart once joined, as in "[uniqueidentifier]
    ' WITH EXECUTE AS OWNER". The + operator joins the literals before & appends NomeOggetto,
    ' which gives the same string because every operand is String.
    Script = "   @Ritorno [int] OUTPUT," + _
             "   @StringaErrore [nvarchar](4000) OUTPUT," + _
             "   @SIDOrganizzazione [uniqueidentifier]," + _
             "   @SIDFlag2Hardware [uniqueidentifier]" + _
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
             "   @SIDFlag2Hardware [uniqueidentifier]" + _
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
  ''' The schema version goes to the base class first. The three assignments after it set the fixed
  ''' values for this class: a stored procedure, its name, and creation at 3.0.2.
  ''' </summary>
  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPFlag2HardwareElimina"
    VersioneDiCreazione_inherited = New Version(3, 0, 2)
  End Sub

End Class
