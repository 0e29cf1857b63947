''' <summary>
''' Describes the CLR procedure SPAddAWorkinfoToATicketSharedWithMe, created at schema 3.5.0. The
''' CREATE PROCEDURE statement from ScriptServicePack_3_5_0 is the bracketed name followed by the
''' text of ScriptCreazioneParametri_3_5_0. That text declares nine parameters, runs the procedure
''' as its owner and binds it to the same-named CLR method in LanleRixDatabase. ScriptGrant gives
''' UtentiPublic view definition and execute.
''' </summary>
Public Class StoredProcedure_SPAddAWorkinfoToATicketSharedWithMe
    Inherits ElementoDatabaseGenerico

#Region "Costruttore"
    ''' <summary>costruttore
    ''' </summary>
    ''' <param name="VersioneSchema">la versione reale dello schema rilevata sul database</param>
    Public Sub New(VersioneSchema As Version)
        ' VB demands MyBase.New as the first statement; only after it are the stored-procedure
        ' type, the name and creation version 3.5.0 assigned.
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        'imposto il nome dell'oggetto
        NomeOggetto_inherited = "SPAddAWorkinfoToATicketSharedWithMe"


        'imposto le versioni
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub
#End Region

#Region "Oggetti"

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim strSql As String
            ' Both grants go to UtentiPublic and are separated by a bare vbCr rather than a full
            ' line break.
            strSql = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            strSql = strSql & "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

            Return strSql

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim strSql As String

        ' Order and types must match the same-named method in LanleRix.Database.StoredProcedures.
        ' @TestoWorkInfo is nvarchar(MAX), so the note is not held to 4000 characters.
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

        ' The leading space in " CREATE" lets this string be joined after other script text
        ' without merging tokens.
        strSql = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return strSql
    End Function


#End Region

End Class
