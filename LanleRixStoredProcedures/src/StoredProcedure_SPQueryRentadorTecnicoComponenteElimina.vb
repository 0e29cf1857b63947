''' <summary>
''' Describes SPQueryRentadorTecnicoComponenteElimina. It is the only class here whose key list
''' changes shape between versions.
''' </summary>
Public Class StoredProcedure_SPQueryRentadorTecnicoComponenteElimina

    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)

        ' Like the other classes, the base constructor runs first and the name, type and 2.5.0
        ' creation version are then fixed here.
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        NomeOggetto_inherited = "SPQueryRentadorTecnicoComponenteElimina"

        VersioneDiCreazione_inherited = New Version("2.5.0")

    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim ContenutoScript As String

            ' The view-definition and execute grants follow the same pattern as the other classes
            ' and are joined by a single carriage return.
            ContenutoScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            ContenutoScript = ContenutoScript & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return ContenutoScript
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        ' Before 3.5.0 there are four uniqueidentifier keys, ending with @SIDOperatore.
        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @SIDTecnico [uniqueidentifier]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDGruppoSupporto [uniqueidentifier]," &
            "   @SIDOperatore [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String

        ' With the 2.5.9 list the header is followed by five parameters: @Ritorno and then the
        ' four keys.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()

    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        ' This list is identical to the 2.5.9 one, so 3.0.0 keeps the four-key interface.
        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @SIDTecnico [uniqueidentifier]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDGruppoSupporto [uniqueidentifier]," &
            "   @SIDOperatore [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String

        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()

    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String

        ' @StringaErrore goes in second place, which moves each of the four keys down one
        ' position, so the method signature must shift the same way.
        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SIDTecnico [uniqueidentifier]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDGruppoSupporto [uniqueidentifier]," &
            "   @SIDOperatore [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_0_3() As String

        ' The 3.0.3 script has six parameters: two outputs and four keys.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()

    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' From 3.5.0, @SIDTipoGruppoSupporto1 and @SIDTipoGruppoSupporto2 come before
        ' @SIDGruppoSupporto. @SIDOperatore is replaced by @SIDOperatoreNT as varbinary(85),
        ' the size SQL Server uses for security identifiers. The method's signature must
        ' follow this new order and type.
        Return _
            "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDTecnico [uniqueidentifier]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoGruppoSupporto1 [uniqueidentifier]," &
            "   @SIDTipoGruppoSupporto2 [uniqueidentifier]," &
            "   @SIDGruppoSupporto [uniqueidentifier]," &
            "   @SIDOperatoreNT [varbinary](85)" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' This builds the CREATE script from the 3.5.0 list, so it produces the new key layout.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' The 3.5.0 script has nine parameters against six in 3.0.3: the bit flag and the two type
        ' keys are added, and @SIDOperatore gives way to @SIDOperatoreNT.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function

End Class
