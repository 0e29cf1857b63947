' Generates the SQL Server scripts that declare a set of CLR stored procedures under dbo and grant
' rights on them. Each class derives from ElementoDatabaseGenerico and sets its object type, name
' and creation version in the constructor. It then overrides per-version method pairs:
' ScriptCreazioneParametri_X returns the parameter list plus the WITH/AS/EXTERNAL NAME tail, and
' ScriptServicePack_X puts "CREATE PROCEDURE [dbo].[name]" in front of it. ScriptGrant returns the
' permission statements that go with the procedure. Every class builds its text from NomeOggetto,
' so the object name, the grant targets and the bound CLR method all stay in step.
Imports System.Xml
Imports System.Data.SqlClient
Imports LanleRix.Utility.DB.Funzioni

''' <summary>
''' Declares the SQL side of the CLR procedure SPServiziEnterpriseOggettoHardwareRimuovi. Its
''' body lives in the LanleRixDatabase assembly, so this class only supplies the signature SQL
''' Server binds to the method of the same name, plus the rights on it.
''' </summary>
Public Class StoredProcedure_SPServiziEnterpriseOggettoHardwareRimuovi
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' NomeOggetto is used both as the procedure name under dbo and as the method name in
        ' EXTERNAL NAME. Renaming it needs a method with the new name in
        ' LanleRix.Database.StoredProcedures, or CREATE PROCEDURE fails.
        NomeOggetto_inherited = "SPServiziEnterpriseOggettoHardwareRimuovi"
        ' The creation version is 3.0.2, and 3_0_2 is the earliest script pair this class
        ' overrides.
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub
    ''' <summary>
    ''' Returns two GRANT statements joined by vbCr, which is a lone carriage return; T-SQL treats
    ''' it as whitespace between the statements. View definition goes to one role and execute to
    ''' another, so a member of the first role can read the procedure's metadata but cannot run it.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Tmp As String
            Tmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Execute is granted only to the role in FunzioniComuni35.SupervisoriLanleRix. Because
            ' of WITH EXECUTE AS OWNER, the body runs under the owner's context rather than the
            ' caller's, so this grant is the gate on who can run it.
            Tmp = Tmp & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return Tmp
        End Get
    End Property
    ''' <summary>
    ''' SQL Server binds CLR procedure parameters to the method's arguments by position, and the
    ''' types must be compatible. Reordering, adding or removing a line here therefore needs the
    ''' same change in the method's signature. Every line except the last ends with a comma, because
    ''' a comma before " WITH" is a syntax error. The leading spaces on " WITH", " AS" and "
    ''' EXTERNAL NAME" keep the tokens apart; without them the text would read "OWNERAS".
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Return "" _
            & "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDGruppoDiServizi [uniqueidentifier]," _
            & "   @SIDServizioEnterprise [uniqueidentifier]," _
            & "   @SIDGruppoDiOggetti [uniqueidentifier]," _
            & "   @SIDHardware [uniqueidentifier]" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return "" _
            & " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_0_2()
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "" _
            & "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SwTestaDirittiEsecuzione bit," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDGruppoDiServizi [uniqueidentifier]," _
            & "   @SIDServizioEnterprise [uniqueidentifier]," _
            & "   @SIDGruppoDiOggetti [uniqueidentifier]," _
            & "   @SIDHardware [uniqueidentifier]" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Same CREATE prefix as the 3_0_2 pair, combined with the 3_5_0 parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return "" _
            & " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

''' <summary>
''' Has the same seven-parameter signature as the Rimuovi class, in the same order and with the same
''' types. Only NomeOggetto tells the two apart, and it selects both the dbo procedure and the CLR
''' method it binds to.
''' </summary>
Public Class StoredProcedure_SPServiziEnterpriseOggettoHardwareAggiungi
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPServiziEnterpriseOggettoHardwareAggiungi"
        ' Created at 3.0.2, like the other ServiziEnterprise classes in this file.
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Tmp As String
            ' Grant text has the same shape as in the Rimuovi class: view definition for the
            ' public users role and execute for the supervisors role, joined by vbCr.
            Tmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Tmp = Tmp & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return Tmp
        End Get
    End Property
    ''' <summary>
    ''' Five uniqueidentifier keys, from organisation down to hardware, come after the two OUTPUT
    ''' values. A change here has to be mirrored in the Rimuovi class only if the two are meant to
    ''' keep matching signatures.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Return "" _
            & "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDGruppoDiServizi [uniqueidentifier]," _
            & "   @SIDServizioEnterprise [uniqueidentifier]," _
            & "   @SIDGruppoDiOggetti [uniqueidentifier]," _
            & "   @SIDHardware [uniqueidentifier]" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Prefix plus the 3_0_2 parameter list, so the full script is one CREATE PROCEDURE statement.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return "" _
            & " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_0_2()
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "" _
            & "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SwTestaDirittiEsecuzione bit," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDGruppoDiServizi [uniqueidentifier]," _
            & "   @SIDServizioEnterprise [uniqueidentifier]," _
            & "   @SIDGruppoDiOggetti [uniqueidentifier]," _
            & "   @SIDHardware [uniqueidentifier]" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Uses the 3_5_0 list, so it declares eight parameters against the seven of the 3_0_2 script.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return "" _
            & " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

Public Class StoredProcedure_SPServiziEnterpriseGruppoDiOggettiElimina
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPServiziEnterpriseGruppoDiOggettiElimina"
        ' Created at 3.0.2, with script pairs for 3.0.2 and 3.5.0.
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Tmp As String
            ' Same two grants as the other ServiziEnterprise classes. Execute stays with the
            ' supervisors role.
            Tmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Tmp = Tmp & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return Tmp
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Return "" _
            & "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDGruppoDiServizi [uniqueidentifier]," _
            & "   @SIDServizioEnterprise [uniqueidentifier]," _
            & "   @SIDGruppoDiOggetti [uniqueidentifier]" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Builds the 3.0.2 CREATE statement from the parameter list above.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return "" _
            & " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_0_2()
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "" _
            & "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SwTestaDirittiEsecuzione bit," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDGruppoDiServizi [uniqueidentifier]," _
            & "   @SIDServizioEnterprise [uniqueidentifier]," _
            & "   @SIDGruppoDiOggetti [uniqueidentifier]" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Prefix plus the 3_5_0 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return "" _
            & " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

''' <summary>
''' Its parameters are those of the group-of-objects Elimina class plus a description after the
''' group key.
''' </summary>
Public Class StoredProcedure_SPServiziEnterpriseGruppoDiOggettiCreaOModifica
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPServiziEnterpriseGruppoDiOggettiCreaOModifica"
        ' Created at 3.0.2.
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Tmp As String
            ' Same grant pattern as the other ServiziEnterprise classes: view definition for
            ' public users and execute for supervisors.
            Tmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Tmp = Tmp & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return Tmp
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Return "" _
            & "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDGruppoDiServizi [uniqueidentifier]," _
            & "   @SIDServizioEnterprise [uniqueidentifier]," _
            & "   @SIDGruppoDiOggetti [uniqueidentifier]," _
            & "   @DescrizioneGruppoDiOggetti [nvarchar](4000)" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Prefix plus the 3.0.2 parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return "" _
            & " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_0_2()
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "" _
            & "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SwTestaDirittiEsecuzione bit," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDGruppoDiServizi [uniqueidentifier]," _
            & "   @SIDServizioEnterprise [uniqueidentifier]," _
            & "   @SIDGruppoDiOggetti [uniqueidentifier]," _
            & "   @DescrizioneGruppoDiOggetti [nvarchar](4000)" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Prefix plus the 3.5.0 parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return "" _
            & " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

Public Class StoredProcedure_SPServiziEnterpriseServizioEnterpriseElimina
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPServiziEnterpriseServizioEnterpriseElimina"
        ' Created at 3.0.2.
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Tmp As String
            ' Same two grants as the sibling classes. Changing the execute role here affects only
            ' this procedure.
            Tmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Tmp = Tmp & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return Tmp
        End Get
    End Property
    ''' <summary>
    ''' Five parameters: the two OUTPUT values followed by three uniqueidentifier keys.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Return "" _
            & "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDGruppoDiServizi [uniqueidentifier]," _
            & "   @SIDServizioEnterprise [uniqueidentifier]" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Prefix plus the 3.0.2 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return "" _
            & " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_0_2()
    End Function
    ''' <summary>
    ''' Six parameters; the added bit is third, as in every 3_5_0 list of the ServiziEnterprise
    ''' classes.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "" _
            & "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SwTestaDirittiEsecuzione bit," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDGruppoDiServizi [uniqueidentifier]," _
            & "   @SIDServizioEnterprise [uniqueidentifier]" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Prefix plus the 3.5.0 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return "" _
            & " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

''' <summary>
''' The largest signature in this file, and the one whose parameter list changes most between the
''' two script versions.
''' </summary>
Public Class StoredProcedure_SPServiziEnterpriseServizioEnterpriseCreaOModifica
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPServiziEnterpriseServizioEnterpriseCreaOModifica"
        ' Created at 3.0.2.
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Tmp As String
            ' Same grant pattern as the other ServiziEnterprise classes.
            Tmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Tmp = Tmp & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return Tmp
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Return "" _
            & "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDGruppoDiServizi [uniqueidentifier]," _
            & "   @SIDServizioEnterprise [uniqueidentifier]," _
            & "   @SIDCentroCosto [uniqueidentifier]," _
            & "   @SIDCentroSubCosto [uniqueidentifier]," _
            & "   @SIDCentroSubSubCosto [uniqueidentifier]," _
            & "   @SIDContratto [uniqueidentifier]," _
            & "   @SIDPriorità [uniqueidentifier]," _
            & "   @SIDCopertura [uniqueidentifier]," _
            & "   @SIDGruppoSupporto [uniqueidentifier]," _
            & "   @SIDFornitore [uniqueidentifier]," _
            & "   @SIDPostazioneProprietario [uniqueidentifier]," _
            & "   @DescrizioneServizioEnterprise [nvarchar](4000)," _
            & "   @AttivaAssistenza [bit]," _
            & "   @SIDFlag1ServizioEnterprise [uniqueidentifier]," _
            & "   @NoteFlag1ServizioEnterprise [nvarchar](MAX)," _
            & "   @SIDFlag2ServizioEnterprise [uniqueidentifier]," _
            & "   @NoteFlag2ServizioEnterprise [nvarchar](MAX)," _
            & "   @SIDFlag3ServizioEnterprise [uniqueidentifier]," _
            & "   @NoteFlag3ServizioEnterprise [nvarchar](MAX)," _
            & "   @Note [nvarchar](MAX)" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Prefix plus the 23-parameter 3.0.2 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return "" _
            & " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_0_2()
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "" _
            & "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SwTestaDirittiEsecuzione bit," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDGruppoDiServizi [uniqueidentifier]," _
            & "   @SIDServizioEnterprise [uniqueidentifier]," _
            & "   @TipoIcona [varbinary](max)," _
            & "   @DescrizioneServizioEnterprise [nvarchar](4000)," _
            & "   @SwPublic [bit]," _
            & "   @SIDCentroCosto [uniqueidentifier]," _
            & "   @SIDCentroSubCosto [uniqueidentifier]," _
            & "   @SIDCentroSubSubCosto [uniqueidentifier]," _
            & "   @SIDFornitoreSupporto [uniqueidentifier]," _
            & "   @SIDContratto [uniqueidentifier]," _
            & "   @SIDPriorità [uniqueidentifier]," _
            & "   @SIDCopertura [uniqueidentifier]," _
            & "   @AttivaAssistenza [bit]," _
            & "   @SIDTipoGruppoSupporto1 [uniqueidentifier]," _
            & "   @SIDTipoGruppoSupporto2 [uniqueidentifier]," _
            & "   @SIDGruppoSupporto [uniqueidentifier]," _
            & "   @SIDPostazioneProprietario [uniqueidentifier]," _
            & "   @Health [tinyint]," _
            & "   @HealthThreshold [tinyint]," _
            & "   @HealthDescription [nvarchar](MAX)," _
            & "   @SIDFlag1ServizioEnterprise [uniqueidentifier]," _
            & "   @NoteFlag1ServizioEnterprise [nvarchar](MAX)," _
            & "   @SIDFlag2ServizioEnterprise [uniqueidentifier]," _
            & "   @NoteFlag2ServizioEnterprise [nvarchar](MAX)," _
            & "   @SIDFlag3ServizioEnterprise [uniqueidentifier]," _
            & "   @NoteFlag3ServizioEnterprise [nvarchar](MAX)," _
            & "   @Note [nvarchar](MAX)," _
            & "   @CustomValues [xml]" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Prefix plus the 32-parameter 3.5.0 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return "" _
            & " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

''' <summary>
''' The smallest ServiziEnterprise signature, stopping at the group-of-services key.
''' </summary>
Public Class StoredProcedure_SPServiziEnterpriseGruppoDiServiziElimina
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPServiziEnterpriseGruppoDiServiziElimina"
        ' Created at 3.0.2.
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Tmp As String
            ' Same two grants as the sibling classes.
            Tmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Tmp = Tmp & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return Tmp
        End Get
    End Property
    ''' <summary>
    ''' Four parameters: the two OUTPUT values, then the organisation and group-of-services keys.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Return "" _
            & "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDGruppoDiServizi [uniqueidentifier]" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Prefix plus the 3.0.2 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return "" _
            & " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_0_2()
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "" _
            & "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SwTestaDirittiEsecuzione bit," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDGruppoDiServizi [uniqueidentifier]" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Prefix plus the 3.5.0 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return "" _
            & " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

''' <summary>
''' Its parameters are those of the group-of-services Elimina class plus a description.
''' </summary>
Public Class StoredProcedure_SPServiziEnterpriseGruppoDiServiziCreaOModifica
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPServiziEnterpriseGruppoDiServiziCreaOModifica"
        ' Created at 3.0.2.
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Tmp As String
            ' Same grant pattern as the other ServiziEnterprise classes.
            Tmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Tmp = Tmp & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return Tmp
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Return "" _
            & "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDGruppoDiServizi [uniqueidentifier]," _
            & "   @DescrizioneGruppoDiServizi [nvarchar](4000)" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Prefix plus the 3.0.2 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return "" _
            & " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_0_2()
    End Function
    ''' <summary>
    ''' Six parameters, with the added bit third and the description last.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "" _
            & "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SwTestaDirittiEsecuzione bit," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDGruppoDiServizi [uniqueidentifier]," _
            & "   @DescrizioneGruppoDiServizi [nvarchar](4000)" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Prefix plus the 3.5.0 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return "" _
            & " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

''' <summary>
''' Unlike the ServiziEnterprise classes, this class and the next two grant execute to the public
''' users role, not to the supervisors role.
''' </summary>
Public Class StoredProcedure_LX011
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "LX011"
        ' Created at 3.5.0, and it overrides only the 3_5_0 pair, so it has no earlier script
        ' pair.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Tmp As String
            Tmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Both grants go to FunzioniComuni35.UtentiPublic, so any member of that role can view
            ' and execute the procedure. Execution still runs as the owner because of WITH EXECUTE
            ' AS OWNER.
            Tmp = Tmp & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Tmp
        End Get
    End Property
    ''' <summary>
    ''' Two int inputs and one int OUTPUT, declared in that order. The bound method must take them
    ''' in the same positions.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "" _
            & "   @I_P01 [int]," _
            & "   @I_P02 [int]," _
            & "   @O_P03 [int] OUTPUT" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Prefix plus the 3.5.0 list; this is the only CREATE script for this class.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return "" _
            & " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

''' <summary>
''' Its signature is identical to LX011's. The EXTERNAL NAME built from NomeOggetto points each one
''' at its own method.
''' </summary>
Public Class StoredProcedure_LX010
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "LX010"
        ' Created at 3.5.0, like LX011.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Tmp As String
            Tmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Execute goes to the public users role, as in LX011.
            Tmp = Tmp & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Tmp
        End Get
    End Property
    ''' <summary>
    ''' The same three int parameters as LX011, in the same order.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "" _
            & "   @I_P01 [int]," _
            & "   @I_P02 [int]," _
            & "   @O_P03 [int] OUTPUT" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Prefix plus the 3.5.0 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return "" _
            & " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

''' <summary>
''' Covers three script versions, 2.5.9, 3.0.0 and 3.5.0, whose parameter texts are identical.
''' </summary>
Public Class StoredProcedure_LX009
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "LX009"
        ' The creation version is 2.5.0, while the earliest script pair it overrides is 2_5_9.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Tmp As String
            Tmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Execute goes to the public users role, as in LX010 and LX011.
            Tmp = Tmp & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Tmp
        End Get
    End Property
    ''' <summary>
    ''' One nvarchar(4000) OUTPUT parameter. The tab characters inside the literals separate tokens:
    ''' without the one before "AS" the text would read "OWNERAS". T-SQL accepts tabs as whitespace,
    ''' so they can be swapped for spaces but not removed.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return "" _
            & "	  @Stringa [nvarchar](4000) OUTPUT" _
            & " WITH EXECUTE AS OWNER" _
            & "	AS" _
            & "	EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Prefix plus the 2.5.9 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return "" _
            & " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_2_5_9()
    End Function
    ''' <summary>
    ''' Same text as the 2_5_9 list. A change to the signature needs to be made in each of the three
    ''' lists that should carry it.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return "" _
            & "	  @Stringa [nvarchar](4000) OUTPUT" _
            & " WITH EXECUTE AS OWNER" _
            & "	AS" _
            & "	EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Prefix plus the 3.0.0 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return "" _
            & " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_0_0()
    End Function
    ''' <summary>
    ''' Same text as the 2_5_9 and 3_0_0 lists, including the tabs.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "" _
            & "	  @Stringa [nvarchar](4000) OUTPUT" _
            & " WITH EXECUTE AS OWNER" _
            & "	AS" _
            & "	EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    ''' <summary>
    ''' Prefix plus the 3.5.0 list, giving the same CREATE statement as the two earlier pairs.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return "" _
            & " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" _
            & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
