''' <summary>
''' Describes the CLR procedure SPAddAWorkinfoToATicketOnAWorkstationIAssist, created at schema
''' 3.5.0. ScriptCreazioneParametri_3_5_0 holds the nine-parameter signature, the EXECUTE AS OWNER
''' clause and the EXTERNAL NAME binding. ScriptServicePack_3_5_0 only adds the CREATE PROCEDURE
''' header in front of it. ScriptGrant grants view definition and execute to UtentiPublic.
''' </summary>
Public Class StoredProcedure_SPAddAWorkinfoToATicketOnAWorkstationIAssist
    Inherits ElementoDatabaseGenerico

#Region "Costruttore"
    ''' <summary>costruttore
    ''' </summary>
    ''' <param name="VersioneSchema">la versione reale dello schema rilevata sul database</param>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        'imposto il nome dell'oggetto
        NomeOggetto_inherited = "SPAddAWorkinfoToATicketOnAWorkstationIAssist"


        'imposto le versioni
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub
#End Region

#Region "Oggetti"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim strSql As String
            strSql = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            strSql = strSql & "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

            Return strSql

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim strSql As String

        ' @TestoWorkInfo is nvarchar(MAX) while @StringaErrore is capped at 4000. WITH EXECUTE AS
        ' OWNER makes the procedure run under its owner's security context instead of the
        ' caller's.
        strSql = "   @Ritorno [int] OUTPUT," &
                 "   @StringaErrore [nvarchar](4000) OUTPUT," &
                 "   @SwTestaDirittiEsecuzione [bit]," &
                 "   @SIDOrganizzazione [uniqueidentifier]," &
                 "   @SIDTipoChiamata [uniqueidentifier]," &
                 "   @AnnoRiferimento [smallint]," &
                 "   @NumeroChiamata [int]," &
                 "   @TestoWorkInfo [nvarchar](MAX)," &
                 "   @SwPublic [bit]" &
                 " WITH EXECUTE AS OWNER" &
                 " AS" &
                 " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return strSql
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim strSql As String

        ' The leading space in " CREATE" and the spaces that open the parameter text keep the
        ' tokens apart when this string is joined to other script text.
        strSql = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return strSql
    End Function


#End Region

End Class
