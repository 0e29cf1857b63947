' Builds the SQL text that defines one CLR-backed stored procedure for schema 3.0.0, along with
' its permissions. The constructor writes the database name, the object kind and the creation and
' removal versions into inherited fields. The scripts below read NomeOggetto back from those
' fields. ScriptServicePack_3_0_0 puts a CREATE PROCEDURE header in front of the text from
' ScriptCreazioneParametri_3_0_0, so the pair always names the same procedure.
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
''' <summary>
''' Describes SPOrganizzazioneConfiguraMail. It is present from 3.0.0 and removed at 3.5.0, and only
''' a 3.0.0 list exists.
''' </summary>
Public Class StoredProcedure_SPOrganizzazioneConfiguraMail_ELIMINATA
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPOrganizzazioneConfiguraMail"
        Me.VersioneDiCreazione_inherited = New Version(3, 0, 0)
        Me.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' In VB the property name works as the return variable, so "=" starts the text and
            ' "&=" appends to it. Swapping the two operators would lose the view-definition grant.
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim StringaSql As String
        StringaSql = vbNullString
        ' vbNullString is Nothing, and & treats Nothing as an empty string, so this first append
        ' starts from empty text. Every fragment begins with spaces so it cannot run into the
        ' previous one.
        StringaSql = StringaSql & "   @Ritorno [int] OUTPUT,"
        StringaSql = StringaSql & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        StringaSql = StringaSql & "   @SIDOrganizzazione [uniqueidentifier],"
        ' The ten parameters must keep this order for the CLR method: the outputs, the id, two bit
        ' flags, an address, two MAX texts, then two format strings.
        StringaSql = StringaSql & "   @InviaMailInserimentoCarico [bit],"
        StringaSql = StringaSql & "   @InviaMailInserimentoCaricoComeHTML [bit],"
        StringaSql = StringaSql & "   @IndirizzoMailInserimentoCarico [nvarchar](4000),"
        StringaSql = StringaSql & "   @TestoFallBackOggettoInserimentoCarico [nvarchar](MAX),"
        StringaSql = StringaSql & "   @TestoFallBackMailInserimentoCarico [nvarchar](MAX),"
        StringaSql = StringaSql & "   @StringaFallBackFormatoNumericoPerMail [nvarchar](4000),"
        StringaSql = StringaSql & "   @StringaFallBackFormatoDataPerMail [nvarchar](4000)"
        StringaSql = StringaSql & " WITH EXECUTE AS OWNER"
        StringaSql = StringaSql & " AS"
        ' EXTERNAL NAME binds to assembly LanleRixDatabase, class
        ' LanleRix.Database.StoredProcedures, and a method named exactly like NomeOggetto, so
        ' renaming the procedure needs a matching CLR method.
        StringaSql = StringaSql & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return StringaSql


    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim StringaServicePack As String = ""
        ' For this class the result begins " CREATE PROCEDURE
        ' [dbo].[SPOrganizzazioneConfiguraMail]   @Ritorno [int] OUTPUT," and runs to the EXTERNAL
        ' NAME clause; T-SQL accepts a parameter list without parentheses.
        StringaServicePack &= " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
        Return StringaServicePack
    End Function

End Class
