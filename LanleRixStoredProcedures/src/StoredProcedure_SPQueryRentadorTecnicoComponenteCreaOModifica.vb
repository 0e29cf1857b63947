' Builds the T-SQL text that creates and grants SQL Server CLR stored procedures, one descriptor
' class per procedure, each deriving from ElementoDatabaseGenerico. Each constructor first fills
' the inherited type, name and creation version; every script member then reads NomeOggetto, so
' construction must come first. For each schema version a class supports,
' ScriptCreazioneParametri_x_y_z returns the whole parameter list plus the EXECUTE AS and EXTERNAL
' NAME clauses, and ScriptServicePack_x_y_z puts CREATE PROCEDURE [dbo].[name] in front of it.
' ScriptGrant returns the permission statements separately from the CREATE text. None of these
' members keeps state, so each call builds a new string and calls can come in any order.
#Region " Pre 3.0.0 "

#Region " SPQueryRentadorTecnicoComponenteCreaOModifica "
''' <summary>
''' Descriptor for SPQueryRentadorTecnicoComponenteCreaOModifica, with one parameter list and
''' one CREATE script for each schema version from 2.5.9 to 3.5.0.
''' </summary>
Public Class StoredProcedure_SPQueryRentadorTecnicoComponenteCreaOModifica
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Sets the type, name and creation version the base descriptor works from. VersioneSchema
    ''' is passed straight to the base.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        ' MyBase.New must be the first statement of a VB constructor, so the base constructor runs
        ' before the three assignments below and sees none of these values.
        MyBase.New(VersioneSchema)
        ' Every class in this file sets this same object type. Only the name and creation version
        ' differ between descriptors.
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' This name is both the SQL procedure name and the CLR method name in EXTERNAL NAME,
        ' so renaming it also means renaming the method in the assembly.
        NomeOggetto_inherited = "SPQueryRentadorTecnicoComponenteCreaOModifica"
        ' The three SPQueryRentadorTecnico procedures share creation version 2.5.0. The Flag
        ' procedures use 3.0.2, and the configuration and SPInAggiornamento procedures use 3.0.0 …
        ' no, 3.5.0.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Returns the permission script for this procedure, kept apart from the CREATE text built by
    ''' the ScriptServicePack members. Traced, the first statement reads grant view definition on
    ''' [dbo].[SPQueryRentadorTecnicoComponenteCreaOModifica] to [, then the value of UtentiPublic,
    ''' then a closing bracket.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim s As String
            ' UtentiPublic may read the definition, but only SupervisoriLanleRix gets execute.
            ' The two statements are joined by a bare carriage return, not CRLF.
            s = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' Nothing is appended after this statement, so the script ends at the bracket that
            ' closes SupervisoriLanleRix.
            s &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return s
        End Get
    End Property

    ''' <summary>
    ''' Each version method returns the whole parameter list, not a change against the previous
    ''' version. The 2.5.9 and 3.0.0 lists are identical here.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        ' WITH EXECUTE AS OWNER runs the procedure under its owner's identity, so callers need
        ' only the execute grant from ScriptGrant. EXTERNAL NAME binds it to the CLR method
        ' with the same name as the procedure, in class LanleRix.Database.StoredProcedures of
        ' assembly LanleRixDatabase. SQL Server checks that the count, order and types of
        ' these parameters match that method, and an OUTPUT parameter must be a ByRef argument
        ' there. Editing only one side makes CREATE PROCEDURE fail.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @SIDTecnico [uniqueidentifier]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDGruppoSupporto [uniqueidentifier]," & _
            "   @SIDOperatore [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' No line breaks are inserted between fragments, so each fragment carries its own
        ' leading space. Without the space, " AS" would fuse with OWNER into the single word
        ' OWNERAS. Only the CREATE statement is built here; permissions come from ScriptGrant.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    ''' <summary>
    ''' The 3.0.0 list is written out again instead of calling the 2.5.9 method. Editing one
    ''' version's text therefore leaves the other version's script unchanged.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @SIDTecnico [uniqueidentifier]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDGruppoSupporto [uniqueidentifier]," & _
            "   @SIDOperatore [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Each ScriptServicePack member calls the parameter method of its own version and never a
    ''' neighbouring one, so the header and the list always come from the same version.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String

        ' From 3.0.3 a second OUTPUT, @StringaErrore nvarchar(4000), follows @Ritorno. 4000 is
        ' the largest fixed length nvarchar allows.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SIDTecnico [uniqueidentifier]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDGruppoSupporto [uniqueidentifier]," & _
            "   @SIDOperatore [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Puts the 3.0.3 header in front of the six-parameter list. Between the 3.0.0 and 3.0.3
    ''' scripts, the procedure header is identical and only the parameter text differs.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
    End Function

#Region " 3.5.0 "

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' From 3.5.0 the operator is passed as @SIDOperatoreNT varbinary(85), the size SQL
        ' Server uses for login SIDs such as SUSER_SID, in place of the uniqueidentifier
        ' @SIDOperatore. Two group-type SIDs and @SwTestaDirittiEsecuzione are also inserted.
        ' The CLR method must change with it, because arguments bind by position.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDTecnico [uniqueidentifier]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoGruppoSupporto1 [uniqueidentifier]," & _
            "   @SIDTipoGruppoSupporto2 [uniqueidentifier]," & _
            "   @SIDGruppoSupporto [uniqueidentifier]," & _
            "   @SIDOperatoreNT [varbinary](85)" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region

End Class
#End Region

#Region " SPQueryRentadorTecnicoElimina "
Public Class StoredProcedure_SPQueryRentadorTecnicoElimina
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Same construction pattern as the first descriptor. Type and creation version 2.5.0 match it,
    ''' and only the name differs.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPQueryRentadorTecnicoElimina"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Same two statements as the other SPQueryRentador descriptors: view definition for
    ''' UtentiPublic and execute for SupervisoriLanleRix, joined by vbCr.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim s As String
            s = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            s &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return s
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @SIDTecnico [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Puts the 2.5.9 header in front of the two-parameter list traced above.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    ''' <summary>
    ''' Same two parameters in the same order as 2.5.9, kept as separate text.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @SIDTecnico [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Pairs the 3.0.0 header with the 3.0.0 list only.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String

        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SIDTecnico [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Puts the 3.0.3 header in front of the three-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
    End Function

#Region " 3.5.0 "

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' The 3.5.0 flag sits after both outputs and before @SIDTecnico, the same position it
        ' takes in every 3.5.0 list in this file.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDTecnico [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Puts the 3.5.0 header in front of the four-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region

End Class
#End Region

#Region " SPQueryRentadorTecnicoCreaOModifica "
Public Class StoredProcedure_SPQueryRentadorTecnicoCreaOModifica
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Same type and creation version 2.5.0 as the other two SPQueryRentadorTecnico descriptors.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPQueryRentadorTecnicoCreaOModifica"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Execute goes to SupervisoriLanleRix only, as for the other SPQueryRentador procedures.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim s As String
            s = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            s &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return s
        End Get
    End Property

    ''' <summary>
    ''' Two inputs follow the output: the technician SID, then the description. The CLR method must
    ''' take them in that order.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @SIDTecnico [uniqueidentifier]," & _
            "   @DescrizioneTecnico [nvarchar](4000)" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Puts the 2.5.9 header in front of the three-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    ''' <summary>
    ''' Identical to the 2.5.9 list.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @SIDTecnico [uniqueidentifier]," & _
            "   @DescrizioneTecnico [nvarchar](4000)" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Puts the 3.0.0 header in front of the 3.0.0 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String

        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SIDTecnico [uniqueidentifier]," & _
            "   @DescrizioneTecnico [nvarchar](4000)" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Puts the 3.0.3 header in front of the four-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
    End Function

#Region " 3.5.0 "

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDTecnico [uniqueidentifier]," & _
            "   @DescrizioneTecnico [nvarchar](4000)" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Puts the 3.5.0 header in front of the five-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region

End Class
#End Region

#End Region

#Region " SPLeggiConfigurazione "
Public Class StoredProcedure_SPLeggiConfigurazione
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPLeggiConfigurazione"
        ' Creation version 3.5.0, the same as SPConfigurazioneReimposta and the two
        ' SPInAggiornamento descriptors.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Both statements name UtentiPublic, so this is the only grant in the file that sends view
    ''' definition and execute to the same role, apart from SPConfigurazioneReimposta.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim s As String
            s = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' Execute is granted to UtentiPublic as well, not only to SupervisoriLanleRix, so
            ' any member of UtentiPublic can read both configuration values.
            s &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
            Return s
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Return _
            "   @ConfigurazioneReale [int] OUTPUT," & _
            "   @ConfigurazioneEmulata [int] OUTPUT" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Puts the 3.5.0 header in front of the two-output list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class
#End Region

#Region " SPConfigurazioneReimposta "
Public Class StoredProcedure_SPConfigurazioneReimposta
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPConfigurazioneReimposta"
        ' With creation version 3.5.0, this descriptor defines no script member for any earlier
        ' version.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Unlike the SPInAggiornamento descriptors that share its parameter list, this grant script
    ''' includes an execute statement.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim s As String
            s = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' Execute goes to UtentiPublic here, not to SupervisoriLanleRix as with the
            ' SPQueryRentador and SPFlag procedures.
            s &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
            Return s
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Puts the 3.5.0 header in front of the three-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class
#End Region

#Region " SPInAggiornamentoDisattiva "
''' <summary>
''' Descriptor for SPInAggiornamentoDisattiva, created in 3.5.0. It has the same parameter list
''' as SPConfigurazioneReimposta but a different grant script.
''' </summary>
Public Class StoredProcedure_SPInAggiornamentoDisattiva
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Same type and creation version 3.5.0 as SPConfigurazioneReimposta. Only the name differs.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPInAggiornamentoDisattiva"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Because nothing follows the single statement, the returned script ends with its vbCr.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim s As String
            ' Only view definition is granted, so this script gives no role permission to
            ' execute the procedure.
            s = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            'non può essere eseguita tramite Job, disattiva anche quel Job
            Return s
        End Get
    End Property

    ''' <summary>
    ''' Same three parameters in the same order as SPConfigurazioneReimposta and
    ''' SPInAggiornamentoAttiva.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Puts the 3.5.0 header in front of the three-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class
#End Region

#Region " SPInAggiornamentoAttiva "
''' <summary>
''' Descriptor for SPInAggiornamentoAttiva, created in 3.5.0. Its parameters and grant match
''' SPInAggiornamentoDisattiva.
''' </summary>
Public Class StoredProcedure_SPInAggiornamentoAttiva
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Constructed like SPInAggiornamentoDisattiva, differing only in the name.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPInAggiornamentoAttiva"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' The single statement carries a trailing vbCr, as in SPInAggiornamentoDisattiva.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim s As String
            ' As with SPInAggiornamentoDisattiva, the returned script grants view definition
            ' and nothing else.
            s = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            'non può essere eseguita tramite Job, disattiva anche quel Job
            Return s
        End Get
    End Property

    ''' <summary>
    ''' Three parameters, ending with the execution-rights flag.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Puts the 3.5.0 header in front of the three-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class
#End Region

#Region " SPFlag1ServizioEnterpriseCreaOModifica "
''' <summary>
''' Descriptor for SPFlag1ServizioEnterpriseCreaOModifica, created in 3.0.2, so it overrides only
''' the 3.0.2 and 3.5.0 script members. In both lists the organization SID comes before the flag SID
''' and its description.
''' </summary>
Public Class StoredProcedure_SPFlag1ServizioEnterpriseCreaOModifica
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPFlag1ServizioEnterpriseCreaOModifica"
        ' Creation version 3.0.2 is shared by all five Flag descriptors in this file.
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub

    ''' <summary>
    ''' Execute goes to SupervisoriLanleRix only, as for the SPQueryRentador procedures.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim s As String
            s = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            s &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return s
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String

        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDFlag1ServizioEnterprise [uniqueidentifier]," & _
            "   @DescrizioneFlag1ServizioEnterprise [nvarchar](4000)" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Puts the 3.0.2 header in front of the five-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_2()
    End Function

#Region " 3.5.0 "

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' Plain bit without brackets is the same type as [bit]. @SwDisabled is the last
        ' argument, so the CLR method must take it last.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione bit," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDFlag1ServizioEnterprise [uniqueidentifier]," & _
            "   @DescrizioneFlag1ServizioEnterprise [nvarchar](4000)," & _
            "   @SwDisabled [bit]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Puts the 3.5.0 header in front of the seven-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region

End Class
#End Region

#Region " SPFlag1ServizioEnterpriseElimina "
Public Class StoredProcedure_SPFlag1ServizioEnterpriseElimina
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPFlag1ServizioEnterpriseElimina"
        ' Created in 3.0.2, like its create-or-modify counterpart.
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub

    ''' <summary>
    ''' Same grant as the other Flag procedures: view definition for UtentiPublic and execute for
    ''' SupervisoriLanleRix.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim s As String
            s = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            s &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return s
        End Get
    End Property

    ''' <summary>
    ''' Four parameters. The flag SID follows the organization SID, so both must arrive in that
    ''' order.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String

        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDFlag1ServizioEnterprise [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Puts the 3.0.2 header in front of the four-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_2()
    End Function

#Region " 3.5.0 "

    ''' <summary>
    ''' Five parameters. The flag at position 3 pushes both SIDs back by one.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione bit," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDFlag1ServizioEnterprise [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Puts the 3.5.0 header in front of the five-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region

End Class
#End Region

#Region " SPFlag2ServizioEnterpriseCreaOModifica "
''' <summary>
''' Descriptor for SPFlag2ServizioEnterpriseCreaOModifica, created in 3.0.2. It has the same
''' shape as the Flag1 create-or-modify procedure, with Flag2 parameter names.
''' </summary>
Public Class StoredProcedure_SPFlag2ServizioEnterpriseCreaOModifica
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Same creation version 3.0.2 as the Flag1 descriptors.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPFlag2ServizioEnterpriseCreaOModifica"
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub

    ''' <summary>
    ''' Execute goes to SupervisoriLanleRix only.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim s As String
            s = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            s &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return s
        End Get
    End Property

    ''' <summary>
    ''' Same positions as the Flag1 3.0.2 list. Only the two Flag2 names differ, and the CLR method
    ''' is bound by this class's own name.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String

        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDFlag2ServizioEnterprise [uniqueidentifier]," & _
            "   @DescrizioneFlag2ServizioEnterprise [nvarchar](4000)" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Puts the 3.0.2 header in front of the five-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_2()
    End Function

#Region " 3.5.0 "

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione bit," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDFlag2ServizioEnterprise [uniqueidentifier]," & _
            "   @DescrizioneFlag2ServizioEnterprise [nvarchar](4000)," & _
            "   @SwDisabled [bit]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Puts the 3.5.0 header in front of the seven-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region

End Class
#End Region

#Region " SPFlag2ServizioEnterpriseElimina "
''' <summary>
''' Descriptor for SPFlag2ServizioEnterpriseElimina, the Flag2 counterpart of
''' SPFlag1ServizioEnterpriseElimina, with four parameters in 3.0.2 and five in 3.5.0.
''' </summary>
Public Class StoredProcedure_SPFlag2ServizioEnterpriseElimina
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Created in 3.0.2, like the other Flag descriptors.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPFlag2ServizioEnterpriseElimina"
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub

    ''' <summary>
    ''' Same view-definition and execute statements as the other Flag descriptors.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim s As String
            s = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            s &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return s
        End Get
    End Property

    ''' <summary>
    ''' Four parameters: the two outputs, then the organization SID and the Flag2 SID.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String

        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDFlag2ServizioEnterprise [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Puts the 3.0.2 header in front of the four-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_2()
    End Function

#Region " 3.5.0 "

    ''' <summary>
    ''' Five parameters. The plain bit flag at position 3 is followed by the two SIDs.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione bit," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDFlag2ServizioEnterprise [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Puts the 3.5.0 header in front of the five-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region

End Class
#End Region

#Region " SPFlag3ServizioEnterpriseCreaOModifica "
''' <summary>
''' Descriptor for SPFlag3ServizioEnterpriseCreaOModifica, created in 3.0.2. It has the same
''' shape as the Flag1 and Flag2 create-or-modify procedures.
''' </summary>
Public Class StoredProcedure_SPFlag3ServizioEnterpriseCreaOModifica
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Construction matches the Flag1 and Flag2 create-or-modify descriptors, with creation version
    ''' 3.0.2.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPFlag3ServizioEnterpriseCreaOModifica"
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub

    ''' <summary>
    ''' Execute goes to SupervisoriLanleRix only.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim s As String
            s = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            s &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return s
        End Get
    End Property

    ''' <summary>
    ''' Five parameters, in the same positions as the Flag1 and Flag2 3.0.2 lists.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String

        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDFlag3ServizioEnterprise [uniqueidentifier]," & _
            "   @DescrizioneFlag3ServizioEnterprise [nvarchar](4000)" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Puts the 3.0.2 header in front of the five-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_2()
    End Function

#Region " 3.5.0 "

    ''' <summary>
    ''' Seven parameters. The flag at position 3 shifts the organization SID, the Flag3 SID and the
    ''' description to positions 4 to 6.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' As in the other 3.5.0 flag lists, @SwDisabled is added last after the description.
        ' Reordering it would break the positional binding to the CLR method.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione bit," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDFlag3ServizioEnterprise [uniqueidentifier]," & _
            "   @DescrizioneFlag3ServizioEnterprise [nvarchar](4000)," & _
            "   @SwDisabled [bit]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' Puts the 3.5.0 header in front of the seven-parameter list. This completes the last
    ''' descriptor in the file.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

#End Region

End Class
#End Region
