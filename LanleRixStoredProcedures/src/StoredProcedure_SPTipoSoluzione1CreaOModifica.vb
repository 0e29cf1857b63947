''' <summary>
''' Describes SPTipoSoluzione1CreaOModifica, created at 3.5.0 and scripted only for that
''' version.
''' </summary>
Public Class StoredProcedure_SPTipoSoluzione1CreaOModifica
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The base constructor runs first, then the fields below identify the procedure. No removal
    ''' version is set.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        NomeOggetto_inherited = "SPTipoSoluzione1CreaOModifica"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' View definition goes to UtentiPublic. Execute is restricted to SupervisoriLanleRix.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim OutputGRANT As String = ""

            ' The grants are separated by one vbCr, and the last has no terminator.
            OutputGRANT &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            OutputGRANT &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return OutputGRANT

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' There are eight parameters. @DescrizioneTipoSoluzione1 is nvarchar(100) rather than the
        ' 4000 used for descriptions elsewhere, and @NoteTipoSoluzione1 is nvarchar(max). The CLR
        ' method named by NomeOggetto must take the parameters in this order.
        Return "" &
           "   @Ritorno [int] OUTPUT," &
           "   @StringaErrore [nvarchar](4000) OUTPUT," &
           "   @SwTestaDirittiEsecuzione [bit]," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDTipoSoluzione1 [uniqueidentifier]," &
           "   @DescrizioneTipoSoluzione1 [nvarchar](100)," &
           "   @SwDisabled [bit]," &
           "   @NoteTipoSoluzione1 [nvarchar](max)" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' This prepends CREATE PROCEDURE and the bracketed name to the eight-parameter list.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function


End Class
