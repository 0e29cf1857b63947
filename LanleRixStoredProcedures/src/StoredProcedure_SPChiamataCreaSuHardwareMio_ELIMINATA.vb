''' <summary>
''' Builds the SQL Server text that defines SPChiamataCreaSuHardwareMio as a CLR stored procedure,
''' for schema versions 3.0.0, 3.0.1 and 3.0.2. The constructor fills the inherited type and name
''' fields and sets a creation version of 3.0.0 and an elimination version of 3.5.0. Each
''' ScriptServicePack_x_y_z puts a CREATE PROCEDURE [dbo] header in front of the text from the
''' ScriptCreazioneParametri_x_y_z with the same suffix, so each pair of methods must be changed
''' together. ScriptGrant returns the permission statements on their own. All output is built by
''' string concatenation, and none of it touches a database.
''' </summary>
Public Class StoredProcedure_SPChiamataCreaSuHardwareMio_ELIMINATA
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' VersioneSchema goes straight to the base constructor, and none of the fields set below
    ''' depends on it.
    ''' </summary>
    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPChiamataCreaSuHardwareMio"

        ' The three-part strings give Build 0, so these parse as 3.0.0 and 3.5.0. All three
        ' version scripts below (3.0.0, 3.0.1, 3.0.2) fall inside this range.
        Me.VersioneDiCreazione_inherited = New System.Version("3.0.0")
        Me.VersioneDiEliminazione_inherited = New System.Version("3.5.0")
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim SQL As String

            ' Two statements joined by a single carriage return. View definition goes to the
            ' public users principal and execute goes to three named principals. The names from
            ' FunzioniComuni35 are placed inside [ ] exactly as they are, so they must not contain
            ' a closing bracket.
            SQL = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            SQL += "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            ScriptGrant = SQL
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim SQL As String

        ' Each fragment carries its own leading spaces and trailing comma, and only the last
        ' parameter has no comma, because WITH follows it directly. SQL Server binds a CLR
        ' procedure's parameters by position to the method's arguments, so the count, order and
        ' types here must match the method in LanleRixDatabase. This list has 10 parameters.
        SQL = "   @Ritorno [int] OUTPUT,"
        SQL += "   @StringaErrore [nvarchar](4000) OUTPUT,"
        SQL += "   @SIDOrganizzazione [uniqueidentifier],"
        SQL += "   @AnnoRiferimento [smallint] OUTPUT,"
        SQL += "   @NumeroChiamata [int] OUTPUT,"
        SQL += "   @SIDHardware [uniqueidentifier],"
        SQL += "   @NoteGuasto [nvarchar](MAX),"
        SQL += "   @NomeContatto [nvarchar](4000),"
        SQL += "   @TelefonoContatto [nvarchar](4000),"
        SQL += "   @EmailContatto [nvarchar](4000)"
        SQL += " WITH EXECUTE AS OWNER"
        SQL += " AS"
        ' EXTERNAL NAME takes the form assembly.class.method. The method is named by
        ' Me.NomeOggetto, the same value used in the CREATE header, so the procedure and the CLR
        ' method always share one name.
        SQL += " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        ScriptCreazioneParametri_3_0_0 = SQL
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim SQL As String

        ' When NomeOggetto is the name set in the constructor, the result begins " CREATE
        ' PROCEDURE [dbo].[SPChiamataCreaSuHardwareMio]   @Ritorno [int] OUTPUT,". The leading
        ' spaces of the parameter text keep it apart from the closing bracket.
        SQL = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()

        ScriptServicePack_3_0_0 = SQL
    End Function

    ''' <summary>
    ''' Version 3.0.1 replaces the single year/number OUTPUT pair with separate input (I_) and
    ''' output (O_) parameters, so the list grows from 10 to 12.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
        Dim SQL As String

        SQL = "   @Ritorno [int] OUTPUT,"
        SQL += "   @StringaErrore [nvarchar](4000) OUTPUT,"
        SQL += "   @SIDOrganizzazione [uniqueidentifier],"
        SQL += "   @I_AnnoRiferimento [smallint],"
        SQL += "   @I_NumeroChiamata [int],"
        SQL += "   @O_AnnoRiferimento [smallint] OUTPUT,"
        SQL += "   @O_NumeroChiamata [int] OUTPUT,"
        SQL += "   @SIDHardware [uniqueidentifier],"
        SQL += "   @NoteGuasto [nvarchar](MAX),"
        SQL += "   @NomeContatto [nvarchar](4000),"
        SQL += "   @TelefonoContatto [nvarchar](4000),"
        SQL += "   @EmailContatto [nvarchar](4000)"
        SQL += " WITH EXECUTE AS OWNER"
        SQL += " AS"
        SQL += " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        ScriptCreazioneParametri_3_0_1 = SQL
    End Function

    Public Overrides Function ScriptServicePack_3_0_1() As String
        Dim SQL As String

        SQL = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_1()

        ScriptServicePack_3_0_1 = SQL
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Dim SQL As String

        SQL = "   @Ritorno [int] OUTPUT,"
        SQL += "   @StringaErrore [nvarchar](4000) OUTPUT,"
        SQL += "   @SIDOrganizzazione [uniqueidentifier],"
        SQL += "   @I_AnnoRiferimento [smallint],"
        SQL += "   @I_NumeroChiamata [int],"
        SQL += "   @O_AnnoRiferimento [smallint] OUTPUT,"
        SQL += "   @O_NumeroChiamata [int] OUTPUT,"
        SQL += "   @SIDHardware [uniqueidentifier],"
        SQL += "   @NomeContatto [nvarchar](4000),"
        SQL += "   @TelefonoContatto [nvarchar](4000),"
        SQL += "   @EmailContatto [nvarchar](4000),"
        SQL += "   @SIDGuasto [uniqueidentifier],"
        SQL += "   @NoteGuasto [nvarchar](MAX),"
        SQL += "   @SIDFlag1 [uniqueidentifier],"
        SQL += "   @NoteFlag1 [nvarchar](MAX),"
        SQL += "   @SIDFlag2 [uniqueidentifier],"
        SQL += "   @NoteFlag2 [nvarchar](MAX),"
        SQL += "   @SIDFlag3 [uniqueidentifier],"
        SQL += "   @NoteFlag3 [nvarchar](MAX),"
        SQL += "   @SIDContratto [uniqueidentifier],"
        SQL += "   @SIDCopertura [uniqueidentifier],"
        SQL += "   @SIDPriorità [uniqueidentifier],"
        SQL += "   @SIDGruppoSupporto [uniqueidentifier]"
        SQL += " WITH EXECUTE AS OWNER"
        SQL += " AS"
        SQL += " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        ScriptCreazioneParametri_3_0_2 = SQL
    End Function

    ''' <summary>
    ''' This differs from ScriptServicePack_3_0_0 and _3_0_1 only in which parameter method it
    ''' calls.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Dim SQL As String

        SQL = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_2()

        ScriptServicePack_3_0_2 = SQL
    End Function

End Class
