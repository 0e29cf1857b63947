' Generates the T-SQL that defines the SPContrattoCreaOModifica stored procedure as a CLR
' procedure, with one script per schema step, plus the permission statements for it. The
' constructor tags the object through fields inherited from ElementoDatabaseGenerico, and every
' script takes the procedure name from NomeOggetto. Each ScriptServicePack_x function puts CREATE
' PROCEDURE in front of the matching ScriptCreazioneParametri_x text, so each step's signature is
' written once. The signature grows from 46 to 52 parameters and then shrinks to 25 at 3.5.0, so
' each step's list has to match the CLR method as it exists at that step.
Imports LanleRix.Database

''' <summary>
''' The overrides only build and return strings for the caller to execute; nothing in this class
''' opens a connection or runs SQL itself.
''' </summary>
Public Class StoredProcedure_SPContrattoCreaOModifica
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' VersioneSchema goes unchanged to the base constructor, and this class never reads it
    ''' afterwards.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        ' These inherited fields are set after MyBase.New returns, so these values replace
        ' anything the base constructor assigned to them.
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPContrattoCreaOModifica"
        ' The creation version is fixed and does not depend on VersioneSchema. For example,
        ' constructing with New Version(3, 5, 0) still records 2.5.0 here.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Returns two GRANT statements. VIEW DEFINITION goes to the principal named by
    ''' FunzioniComuni35.UtentiPublic, and EXECUTE goes to the one named by
    ''' FunzioniComuni35.SupervisoriLanleRix, so only the second principal receives the right to run
    ''' the procedure through this script.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim RitornoFunzione As String

            ' Chr(13) is a bare carriage return between the two statements. T-SQL treats it as
            ' whitespace, so both GRANTs run as one batch with no semicolon between them.
            RitornoFunzione = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)
            ' The second statement has no trailing separator, so a caller that appends more SQL to
            ' this text must add its own whitespace or newline first.
            RitornoFunzione &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return RitornoFunzione
        End Get
    End Property

    ''' <summary>
    ''' Each fragment starts with spaces and every parameter but the last ends with a comma;
    ''' dropping either merges tokens or breaks the list. The list binds by position to the .NET
    ''' method named NomeOggetto in class LanleRix.Database.StoredProcedures of assembly
    ''' LanleRixDatabase, so order and types must match that method or CREATE fails. 46
    ''' parameters, two of them OUTPUT.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return "   @Ritorno [int] OUTPUT," &
"   @StringaErrore [nvarchar](4000) OUTPUT," &
"   @SIDOrganizzazione [uniqueidentifier]," &
"   @SIDContratto [uniqueidentifier]," &
"   @DescrizioneContratto [nvarchar](4000)," &
"   @TipoContratto [tinyint]," &
"   @DataScadenzaContratto [datetime]," &
"   @NumeroTicketMax [int]," &
"   @NumeroTicketUsati [int]," &
"   @ConsentiRiattivazioneChiamate [bit]," &
"   @ConsentiChiamateFiglie [bit]," &
"   @InviaMailAperturaChiamataAUtente [bit]," &
"   @InviaMailAperturaChiamataAUtenteComeHTML [bit]," &
"   @TestoFallBackOggettoAperturaChiamataAUtente [nvarchar](MAX)," &
"   @TestoFallBackMailAperturaChiamataAUtente [nvarchar](MAX)," &
"   @InviaMailAssegnazioneChiamataAUtente [bit]," &
"   @InviaMailAssegnazioneChiamataAUtenteComeHTML [bit]," &
"   @TestoFallBackOggettoAssegnazioneChiamataAUtente [nvarchar](MAX)," &
"   @TestoFallBackMailAssegnazioneChiamataAUtente [nvarchar](MAX)," &
"   @InviaMailAssegnazioneChiamataAOperatore [bit]," &
"   @InviaMailAssegnazioneChiamataAOperatoreComeHTML [bit]," &
"   @TestoFallBackOggettoAssegnazioneChiamataAOperatore [nvarchar](MAX)," &
"   @TestoFallBackMailAssegnazioneChiamataAOperatore [nvarchar](MAX)," &
"   @InviaMailSospensioneChiamataAUtente [bit]," &
"   @InviaMailSospensioneChiamataAUtenteComeHTML [bit]," &
"   @TestoFallBackOggettoSospensioneChiamataAUtente [nvarchar](MAX)," &
"   @TestoFallBackMailSospensioneChiamataAUtente [nvarchar](MAX)," &
"   @TestoFallBackOggettoRiattivazioneChiamataAUtente [nvarchar](MAX)," &
"   @TestoFallBackMailRiattivazioneChiamataAUtente [nvarchar](MAX)," &
"   @InviaMailSospensioneChiamataAOperatore [bit]," &
"   @InviaMailSospensioneChiamataAOperatoreComeHTML [bit]," &
"   @TestoFallBackOggettoSospensioneChiamataAOperatore [nvarchar](MAX)," &
"   @TestoFallBackMailSospensioneChiamataAOperatore [nvarchar](MAX)," &
"   @TestoFallBackOggettoRiattivazioneChiamataAOperatore [nvarchar](MAX)," &
"   @TestoFallBackMailRiattivazioneChiamataAOperatore [nvarchar](MAX)," &
"   @InviaMailChiusuraChiamataAUtente [bit]," &
"   @InviaMailChiusuraChiamataAUtenteComeHTML [bit]," &
"   @TestoFallBackOggettoChiusuraChiamataAUtente [nvarchar](MAX)," &
"   @TestoFallBackMailChiusuraChiamataAUtente [nvarchar](MAX)," &
"   @InviaMailChiusuraChiamataAOperatore [bit]," &
"   @InviaMailChiusuraChiamataAOperatoreComeHTML [bit]," &
"   @TestoFallBackOggettoChiusuraChiamataAOperatore [nvarchar](MAX)," &
"   @TestoFallBackMailChiusuraChiamataAOperatore [nvarchar](MAX)," &
"   @StringaFallBackFormatoNumericoPerMail [nvarchar](4000)," &
"   @StringaFallBackFormatoDataPerMail [nvarchar](4000)," &
"   @NoteContratto [nvarchar](MAX)" &
" WITH EXECUTE AS OWNER" &
" AS" &
" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' The result starts with a space, then "CREATE PROCEDURE [dbo].[" plus NomeOggetto plus "]",
    ''' then the parameter text, which itself opens with spaces. Parameters without surrounding
    ''' parentheses are valid T-SQL. A plain CREATE fails if a dbo procedure with that name already
    ''' exists when the script runs.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    ''' <summary>
    ''' The 46 parameters here match the 2.5.9 list character for character, including types, order
    ''' and the two OUTPUT parameters at the front. WITH EXECUTE AS OWNER makes the procedure run
    ''' under its owner's security context rather than the caller's. Editing one list does not
    ''' change the other, so both must be kept aligned with the CLR method each step targets.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return "   @Ritorno [int] OUTPUT," &
"   @StringaErrore [nvarchar](4000) OUTPUT," &
"   @SIDOrganizzazione [uniqueidentifier]," &
"   @SIDContratto [uniqueidentifier]," &
"   @DescrizioneContratto [nvarchar](4000)," &
"   @TipoContratto [tinyint]," &
"   @DataScadenzaContratto [datetime]," &
"   @NumeroTicketMax [int]," &
"   @NumeroTicketUsati [int]," &
"   @ConsentiRiattivazioneChiamate [bit]," &
"   @ConsentiChiamateFiglie [bit]," &
"   @InviaMailAperturaChiamataAUtente [bit]," &
"   @InviaMailAperturaChiamataAUtenteComeHTML [bit]," &
"   @TestoFallBackOggettoAperturaChiamataAUtente [nvarchar](MAX)," &
"   @TestoFallBackMailAperturaChiamataAUtente [nvarchar](MAX)," &
"   @InviaMailAssegnazioneChiamataAUtente [bit]," &
"   @InviaMailAssegnazioneChiamataAUtenteComeHTML [bit]," &
"   @TestoFallBackOggettoAssegnazioneChiamataAUtente [nvarchar](MAX)," &
"   @TestoFallBackMailAssegnazioneChiamataAUtente [nvarchar](MAX)," &
"   @InviaMailAssegnazioneChiamataAOperatore [bit]," &
"   @InviaMailAssegnazioneChiamataAOperatoreComeHTML [bit]," &
"   @TestoFallBackOggettoAssegnazioneChiamataAOperatore [nvarchar](MAX)," &
"   @TestoFallBackMailAssegnazioneChiamataAOperatore [nvarchar](MAX)," &
"   @InviaMailSospensioneChiamataAUtente [bit]," &
"   @InviaMailSospensioneChiamataAUtenteComeHTML [bit]," &
"   @TestoFallBackOggettoSospensioneChiamataAUtente [nvarchar](MAX)," &
"   @TestoFallBackMailSospensioneChiamataAUtente [nvarchar](MAX)," &
"   @TestoFallBackOggettoRiattivazioneChiamataAUtente [nvarchar](MAX)," &
"   @TestoFallBackMailRiattivazioneChiamataAUtente [nvarchar](MAX)," &
"   @InviaMailSospensioneChiamataAOperatore [bit]," &
"   @InviaMailSospensioneChiamataAOperatoreComeHTML [bit]," &
"   @TestoFallBackOggettoSospensioneChiamataAOperatore [nvarchar](MAX)," &
"   @TestoFallBackMailSospensioneChiamataAOperatore [nvarchar](MAX)," &
"   @TestoFallBackOggettoRiattivazioneChiamataAOperatore [nvarchar](MAX)," &
"   @TestoFallBackMailRiattivazioneChiamataAOperatore [nvarchar](MAX)," &
"   @InviaMailChiusuraChiamataAUtente [bit]," &
"   @InviaMailChiusuraChiamataAUtenteComeHTML [bit]," &
"   @TestoFallBackOggettoChiusuraChiamataAUtente [nvarchar](MAX)," &
"   @TestoFallBackMailChiusuraChiamataAUtente [nvarchar](MAX)," &
"   @InviaMailChiusuraChiamataAOperatore [bit]," &
"   @InviaMailChiusuraChiamataAOperatoreComeHTML [bit]," &
"   @TestoFallBackOggettoChiusuraChiamataAOperatore [nvarchar](MAX)," &
"   @TestoFallBackMailChiusuraChiamataAOperatore [nvarchar](MAX)," &
"   @StringaFallBackFormatoNumericoPerMail [nvarchar](4000)," &
"   @StringaFallBackFormatoDataPerMail [nvarchar](4000)," &
"   @NoteContratto [nvarchar](MAX)" &
" WITH EXECUTE AS OWNER" &
" AS" &
" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' This builds CREATE PROCEDURE the same way as the 2.5.9 step. Because the two parameter lists
    ''' are identical, the 3.0.0 script text matches the 2.5.9 one exactly.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
        ' Both OUTPUT parameters stay in the first two positions, so a caller that reads @Ritorno
        ' and @StringaErrore by position sees no change from the earlier steps.
        Return "   @Ritorno [int] OUTPUT," &
"   @StringaErrore [nvarchar](4000) OUTPUT," &
"   @SIDOrganizzazione [uniqueidentifier]," &
"   @SIDContratto [uniqueidentifier]," &
"   @DescrizioneContratto [nvarchar](4000)," &
"   @TipoContratto [tinyint]," &
"   @DataScadenzaContratto [datetime]," &
"   @NumeroTicketMax [int]," &
"   @NumeroTicketUsati [int]," &
"   @ConsentiRiattivazioneChiamate [bit]," &
"   @ConsentiChiamateFiglie [bit]," &
"   @InviaMailAperturaChiamataAUtente [bit]," &
"   @InviaMailAperturaChiamataAUtenteComeHTML [bit]," &
"   @TestoFallBackOggettoAperturaChiamataAUtente [nvarchar](MAX)," &
"   @TestoFallBackMailAperturaChiamataAUtente [nvarchar](MAX)," &
"   @InviaMailAperturaChiamataAGruppoSupporto [bit]," &
"   @InviaMailAperturaChiamataAGruppoSupportoComeHTML [bit]," &
"   @TestoFallBackOggettoAperturaChiamataAGruppoSupporto [nvarchar](MAX)," &
"   @TestoFallBackMailAperturaChiamataAGruppoSupporto [nvarchar](MAX)," &
"   @InviaMailAssegnazioneChiamataAUtente [bit]," &
"   @InviaMailAssegnazioneChiamataAUtenteComeHTML [bit]," &
"   @TestoFallBackOggettoAssegnazioneChiamataAUtente [nvarchar](MAX)," &
"   @TestoFallBackMailAssegnazioneChiamataAUtente [nvarchar](MAX)," &
"   @InviaMailAssegnazioneChiamataAOperatore [bit]," &
"   @InviaMailAssegnazioneChiamataAOperatoreComeHTML [bit]," &
"   @TestoFallBackOggettoAssegnazioneChiamataAOperatore [nvarchar](MAX)," &
"   @TestoFallBackMailAssegnazioneChiamataAOperatore [nvarchar](MAX)," &
"   @InviaMailSospensioneChiamataAUtente [bit]," &
"   @InviaMailSospensioneChiamataAUtenteComeHTML [bit]," &
"   @TestoFallBackOggettoSospensioneChiamataAUtente [nvarchar](MAX)," &
"   @TestoFallBackMailSospensioneChiamataAUtente [nvarchar](MAX)," &
"   @TestoFallBackOggettoRiattivazioneChiamataAUtente [nvarchar](MAX)," &
"   @TestoFallBackMailRiattivazioneChiamataAUtente [nvarchar](MAX)," &
"   @InviaMailSospensioneChiamataAOperatore [bit]," &
"   @InviaMailSospensioneChiamataAOperatoreComeHTML [bit]," &
"   @TestoFallBackOggettoSospensioneChiamataAOperatore [nvarchar](MAX)," &
"   @TestoFallBackMailSospensioneChiamataAOperatore [nvarchar](MAX)," &
"   @TestoFallBackOggettoRiattivazioneChiamataAOperatore [nvarchar](MAX)," &
"   @TestoFallBackMailRiattivazioneChiamataAOperatore [nvarchar](MAX)," &
"   @InviaMailChiusuraChiamataAUtente [bit]," &
"   @InviaMailChiusuraChiamataAUtenteComeHTML [bit]," &
"   @TestoFallBackOggettoChiusuraChiamataAUtente [nvarchar](MAX)," &
"   @TestoFallBackMailChiusuraChiamataAUtente [nvarchar](MAX)," &
"   @InviaMailChiusuraChiamataAOperatore [bit]," &
"   @InviaMailChiusuraChiamataAOperatoreComeHTML [bit]," &
"   @TestoFallBackOggettoChiusuraChiamataAOperatore [nvarchar](MAX)," &
"   @TestoFallBackMailChiusuraChiamataAOperatore [nvarchar](MAX)," &
"   @StringaFallBackFormatoNumericoPerMail [nvarchar](4000)," &
"   @StringaFallBackFormatoDataPerMail [nvarchar](4000)," &
"   @NoteContratto [nvarchar](MAX)," &
"   @DescrizionePrioritàPredefinita [nvarchar](4000)," &
"   @DescrizioneCoperturaPredefinita [nvarchar](4000)" &
" WITH EXECUTE AS OWNER" &
" AS" &
" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' This concatenates the same way as the earlier steps. Only the 3.0.1 parameter list differs,
    ''' so the GRANT text from ScriptGrant still applies unchanged.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_1() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_1()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' @NoteContratto and the two predefined descriptions keep their relative order at the end
        ' of the list, as in 3.0.1, but their positions move from 50 to 52 down to 23 to 25.
        Return "   @Ritorno [int] OUTPUT," &
"   @StringaErrore [nvarchar](4000) OUTPUT," &
"   @SwTestaDirittiEsecuzione [bit]," &
"   @SIDOrganizzazione [uniqueidentifier]," &
"   @SIDFornitore [uniqueidentifier]," &
"   @SIDContratto [uniqueidentifier]," &
"   @DescrizioneContratto [nvarchar](4000)," &
"   @SwDisabled [bit]," &
"   @TipoContratto [tinyint]," &
"   @DataScadenzaContratto [datetime]," &
"   @NumeroTicketMax [int]," &
"   @ConsentiSospensioneChiamate [bit]," &
"   @ConsentiChiamateDipendenti [bit]," &
"   @ConsentiRiaperturaChiamate [bit]," &
"   @MinutiPerRiaperturaChiamataUtente [smallint]," &
"   @ConsentiAnnullamentoChiamate [bit]," &
"   @MinutiPerAnnullamentoChiamataUtente [smallint]," &
"   @ConsentiLavorazioneChiamateMultipla [bit]," &
"   @ConsentiInserimentoManualeMinutiLavorati [bit]," &
"   @ConsentiInserimentoManualeMinutiLavoratiMinutiMax [smallint]," &
"   @ConsentiValutazioneChiamate [bit]," &
"   @MinutiPerValutazioneChiamataUtente [smallint]," &
"   @NoteContratto [nvarchar](MAX)," &
"   @DescrizionePrioritàPredefinita [nvarchar](4000)," &
"   @DescrizioneCoperturaPredefinita [nvarchar](4000)" &
" WITH EXECUTE AS OWNER" &
" AS" &
" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' This is the last step defined here. Its CREATE statement binds the 25-parameter list, so a
    ''' caller that still passes the 52 arguments of 3.0.1 gets an error for too many arguments
    ''' against this definition.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
