''' <summary>
''' Describes the dbo procedure SPServizioAccessorioCreaOModifica, present from schema 2.5.0 and
''' never retired. The parameter list grows with each version listed below.
''' </summary>
Public Class StoredProcedure_SPServizioAccessorioCreaOModifica
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The base constructor gets the schema version, then the identifying fields are assigned
    ''' whatever version was passed.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        NomeOggetto_inherited = "SPServizioAccessorioCreaOModifica"
        ' No VersioneDiEliminazione_inherited is assigned, unlike the retired procedure, which
        ' sets 3.5.0 here.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Anyone in UtentiPublic can see the definition. EXECUTE is granted only to
    ''' SupervisoriLanleRix.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim OutputGRANT As String = ""

            ' The view-definition grant ends with vbCr, so the two statements come out on separate
            ' lines. The execute grant has nothing after it.
            OutputGRANT &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            OutputGRANT &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return OutputGRANT

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        ' EXTERNAL NAME names the assembly, the class and the method. Because the method part is
        ' NomeOggetto, the CLR method must have exactly the same name as the dbo procedure. WITH
        ' EXECUTE AS OWNER makes it run under the owner's security context rather than the
        ' caller's.
        Return "" &
           "   @Ritorno [int] OUTPUT," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDServizioAccessorio [uniqueidentifier]," &
           "   @DescrizioneServizioAccessorio [nvarchar](4000)" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' This uses plain CREATE, so the procedure must not already exist in dbo.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function


    ''' <summary>
    ''' Unchanged from 2.5.9.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        ' This is a duplicate of the 2.5.9 text rather than a call to it, so a later edit to
        ' either version does not carry over to the other.
        Return "" &
           "   @Ritorno [int] OUTPUT," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDServizioAccessorio [uniqueidentifier]," &
           "   @DescrizioneServizioAccessorio [nvarchar](4000)" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String

        ' It has the same shape as the 2.5.9 script. Only the parameter method it calls differs,
        ' so each version's CREATE picks up its own list.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function


    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String

        ' @StringaErrore is added as the second parameter, an OUTPUT next to @Ritorno. The CLR
        ' method signature must gain a by-reference argument in the same position.
        Return "" &
           "   @Ritorno [int] OUTPUT," &
           "   @StringaErrore [nvarchar](4000) OUTPUT," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDServizioAccessorio [uniqueidentifier]," &
           "   @DescrizioneServizioAccessorio [nvarchar](4000)" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_0_3() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' @SwTestaDirittiEsecuzione is inserted third, which shifts @SIDOrganizzazione and
        ' everything after it down by one position. The list grows from five parameters at 3.0.3
        ' to six here.
        Return "" &
           "   @Ritorno [int] OUTPUT," &
           "   @StringaErrore [nvarchar](4000) OUTPUT," &
           "   @SwTestaDirittiEsecuzione [bit]," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDServizioAccessorio [uniqueidentifier]," &
           "   @DescrizioneServizioAccessorio [nvarchar](4000)" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' At 3.5.0 the result is CREATE PROCEDURE followed by the six-parameter list.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function


End Class
