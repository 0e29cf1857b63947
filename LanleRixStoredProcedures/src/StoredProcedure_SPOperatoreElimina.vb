''' <summary>
''' Describes the SQL Server CLR procedure SPOperatoreElimina across four signature pairs, suffixed
''' 2_5_9, 3_0_0, 3_0_2 and 3_5_0. Each ScriptServicePack function wraps only the
''' ScriptCreazioneParametri function with its own suffix in a CREATE PROCEDURE statement. The
''' constructor sets identity and a creation version of 2.5.0 in the base class. ScriptGrant gives
''' the public users role only view definition and restricts execute to SupervisoriLanleRix.
''' </summary>
Public Class StoredProcedure_SPOperatoreElimina
    Inherits ElementoDatabaseGenerico
    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPOperatoreElimina"
        MyBase.VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim StrScriptGrant As String

            StrScriptGrant = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Execute goes to SupervisoriLanleRix, not UtentiPublic as in the ticket-evaluation
            ' classes.
            StrScriptGrant = StrScriptGrant & "grant execute on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return StrScriptGrant
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return _
            "   @Ritorno [int] OUTPUT," & _
              "   @SIDOrganizzazione [uniqueidentifier]," & _
              "   @SIDGruppoSupporto [uniqueidentifier]," & _
              "   @SIDOperatore [uniqueidentifier]" & _
             " WITH EXECUTE AS OWNER" & _
             " AS" & _
             " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return _
        " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    ''' <summary>
    ''' Returns the same text as ScriptCreazioneParametri_2_5_9, character for character. Editing
    ''' one does not change the other.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return _
            "   @Ritorno [int] OUTPUT," & _
              "   @SIDOrganizzazione [uniqueidentifier]," & _
              "   @SIDGruppoSupporto [uniqueidentifier]," & _
              "   @SIDOperatore [uniqueidentifier]" & _
             " WITH EXECUTE AS OWNER" & _
             " AS" & _
             " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return _
        " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
              "   @SIDOrganizzazione [uniqueidentifier]," & _
              "   @SIDGruppoSupporto [uniqueidentifier]," & _
              "   @SIDOperatore [uniqueidentifier]" & _
             " WITH EXECUTE AS OWNER" & _
             " AS" & _
             " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return _
        " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_2()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
              "   @SIDOrganizzazione [uniqueidentifier]," & _
              "   @SIDTipoGruppoSupporto1 [uniqueidentifier]," & _
              "   @SIDTipoGruppoSupporto2 [uniqueidentifier]," & _
              "   @SIDGruppoSupporto [uniqueidentifier]," & _
              "   @SIDOperatoreNT [varbinary](85)" & _
             " WITH EXECUTE AS OWNER" & _
             " AS" & _
             " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Uses the 3_5_0 list, so the procedure created here expects a binary operator identifier, not
    ''' a uniqueidentifier.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return _
        " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
