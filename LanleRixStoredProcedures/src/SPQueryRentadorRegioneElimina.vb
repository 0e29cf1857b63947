Public Class StoredProcedure_SPQueryRentadorRegioneElimina

    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)

        ' MyBase.New must be the first statement, so the assignments below run after the base
        ' constructor and overwrite whatever it set for these members.
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        ' This name serves both as the procedure name in CREATE PROCEDURE and as the method
        ' name in EXTERNAL NAME. Renaming it therefore changes both.
        NomeOggetto_inherited = "SPQueryRentadorRegioneElimina"

        ' The creation version stays 2.5.0 whatever VersioneSchema the caller passes in.
        VersioneDiCreazione_inherited = New Version("2.5.0")

    End Sub

    ''' <summary>
    ''' View definition goes to public users and execute only to supervisors. The statements are
    ''' joined with vbCr alone.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim ContenutoScript As String

            ' For this class the first statement reads grant view definition on
            ' [dbo].[SPQueryRentadorRegioneElimina] to the public grantee in brackets, followed by
            ' a carriage return.
            ContenutoScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            ' Nothing is appended after the execute grant, so the script ends without a separator.
            ContenutoScript = ContenutoScript & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return ContenutoScript
        End Get
    End Property

    ''' <summary>
    ''' Every fragment starts with whitespace because the pieces are joined with &amp; and no
    ''' separator, which keeps tokens such as [uniqueidentifier] and WITH apart; EXECUTE AS OWNER
    ''' runs the assembly method under the procedure owner's context.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        ' The order must match the assembly method's signature because CLR parameters bind by
        ' position. @SIDRegione is last and carries no trailing comma.
        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @SIDRegione [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String

        ' For this class the result is " CREATE PROCEDURE [dbo].[SPQueryRentadorRegioneElimina]
        ' @Ritorno [int] OUTPUT,   @SIDRegione [uniqueidentifier] WITH EXECUTE AS OWNER AS
        ' EXTERNAL NAME
        ' [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[SPQueryRentadorRegioneElimina]",
        ' which begins with a space.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()

    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        ' This text is identical, character for character, to the 2.5.9 list, but it is a separate
        ' override, so editing one leaves the other unchanged.
        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @SIDRegione [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String

        ' The header matches the other versions; only the parameter method called here ties the
        ' script to 3.0.3.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()

    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String

        ' From 3.0.3, @StringaErrore is second, ahead of the key.
        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SIDRegione [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_0_3() As String

        ' The header is the same, so the new @StringaErrore output reaches the script only through
        ' the 3.0.3 parameter list.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()

    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' From 3.5.0, the @SwTestaDirittiEsecuzione bit is third. The key is still last.
        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDRegione [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' The 3.5.0 script differs from the 3.0.3 one only by the added bit parameter, which gives
        ' four parameters in place of three.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function

End Class

Public Class StoredProcedure_SPQueryRentadorRegioneCreaOModifica

    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        NomeOggetto_inherited = "SPQueryRentadorRegioneCreaOModifica"

        VersioneDiCreazione_inherited = New Version("2.5.0")

    End Sub

    ''' <summary>
    ''' These grants are the same as the first class's and differ only through NomeOggetto.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim ContenutoScript As String

            ContenutoScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            ContenutoScript = ContenutoScript & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return ContenutoScript
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        ' The description must stay after the key. Adding a parameter after it requires a
        ' comma on this line.
        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @SIDRegione [uniqueidentifier]," &
            "   @DescrizioneRegione [nvarchar](4000)" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String

        ' With the 2.5.9 list this yields three parameters: @Ritorno, then the key, then the
        ' description.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()

    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        ' This list is identical to the 2.5.9 one, so 3.0.0 leaves the procedure's interface as it
        ' was.
        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @SIDRegione [uniqueidentifier]," &
            "   @DescrizioneRegione [nvarchar](4000)" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()

    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String

        ' Inserting @StringaErrore second moves the key to third and the description to fourth, so
        ' the assembly method must accept them in that order.
        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SIDRegione [uniqueidentifier]," &
            "   @DescrizioneRegione [nvarchar](4000)" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_0_3() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()

    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' The 3.5.0 list puts the two outputs and the flag before the key and description.
        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDRegione [uniqueidentifier]," &
            "   @DescrizioneRegione [nvarchar](4000)" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' The 3.5.0 script carries five parameters, against three in 2.5.9 and four in 3.0.3.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function

End Class
