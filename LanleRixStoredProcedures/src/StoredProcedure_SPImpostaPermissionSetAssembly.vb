Public Class StoredProcedure_SPImpostaPermissionSetAssembly
    Inherits ElementoDatabaseGenerico

#Region "Costruttore"
    ''' <summary>costruttore
    ''' </summary>
    ''' <param name="VersioneSchema">la versione reale dello schema rilevata sul database</param>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        'imposto il nome dell'oggetto
        NomeOggetto_inherited = "SPImpostaPermissionSetAssembly"

        'imposto le versioni
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub
#End Region

#Region "Oggetti"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim strSql As String
            ' UtentiPublic can see the definition but receives no execute grant from this
            ' property. The string still ends with vbCr, so the output is one statement followed
            ' by a carriage return.
            strSql = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Return strSql

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim strSql As String

        ' Two OUTPUT parameters and two inputs. @PermissionSet is tinyint, so the value passed
        ' must fit in 0 to 255, and it is the last parameter, hence it has no comma.
        strSql = "   @Ritorno [int] OUTPUT," &
                 "   @StringaErrore [nvarchar](4000) OUTPUT," &
                 "   @SwTestaDirittiEsecuzione [bit]," &
                 "   @PermissionSet [tinyint]" &
                 " WITH EXECUTE AS OWNER" &
                 " AS" &
                 " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return strSql
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim strSql As String

        strSql = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return strSql
    End Function


#End Region

End Class
