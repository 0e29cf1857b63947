''' <summary>
''' Scripts for [dbo].[SPBrariDexComponenteHardwareAggiungi], which exists from schema 2.5.0 and
''' is removed in 3.5.0. This class overrides creation scripts only for 2.5.9 and 3.0.0.
''' </summary>
Public Class StoredProcedure_SPBrariDexComponenteHardwareAggiungi_ELIMINATA
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Passes the schema version to the base constructor first, then assigns the four inherited
    ''' identity fields that the script properties below read back through NomeOggetto.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPBrariDexComponenteHardwareAggiungi"
        MyBase.VersioneDiCreazione_inherited = New Version(2, 5, 0)
        MyBase.VersioneDiEliminazione_inherited = New Version(3, 5, 0)

    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim StringaScript As String

            ' Builds two grant statements separated by a carriage return (vbCr). The first grants
            ' view definition to the principal named by FunzioniComuni35.UtentiPublic, and the
            ' second grants execute to FunzioniComuni35.ConnettoriLanleRix.
            StringaScript = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            StringaScript = StringaScript & vbCr
            StringaScript = StringaScript & "grant execute on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.ConnettoriLanleRix & "]"

            Return StringaScript
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' Declares two OUTPUT parameters followed by four inputs, runs as owner, and binds to the
        ' CLR method named after the object. Each fragment begins with spaces so the concatenated
        ' tokens stay separated.
        Return "   @Ritorno [int] OUTPUT," &
                "   @StringaErrore [nvarchar](4000) OUTPUT," &
                "   @SIDOrganizzazione [uniqueidentifier]," &
                "   @SIDHardware [uniqueidentifier]," &
                "   @DriverClass [nvarchar](4000)," &
                "   @DescrizioneComponenteHardware [nvarchar](4000)" &
                " WITH EXECUTE AS OWNER" &
                " AS" &
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' Prefixes CREATE PROCEDURE and the dbo-qualified name to the parameter text, giving one
        ' complete statement.
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        ' This text matches the 2.5.9 text, but the two are separate copies, so a signature change
        ' must be made in both.
        Return "   @Ritorno [int] OUTPUT," &
                "   @StringaErrore [nvarchar](4000) OUTPUT," &
                "   @SIDOrganizzazione [uniqueidentifier]," &
                "   @SIDHardware [uniqueidentifier]," &
                "   @DriverClass [nvarchar](4000)," &
                "   @DescrizioneComponenteHardware [nvarchar](4000)" &
                " WITH EXECUTE AS OWNER" &
                " AS" &
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        ' Composed the same way as the 2.5.9 script, but using the 3.0.0 parameter text.
        Return " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

End Class
