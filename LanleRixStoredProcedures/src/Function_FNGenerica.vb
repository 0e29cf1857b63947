''' <summary>
''' Builds the T-SQL that creates the FNGenerica scalar function as a binding to a CLR method in the
''' LanleRixDatabase assembly, plus the statements that grant access to it. The constructor sets the
''' object's type, name and creation version in the base-class fields, and every script reads the
''' name back through NomeOggetto instead of repeating the literal. Each ScriptServicePack_x puts "
''' CREATE FUNCTION [dbo].[name]" in front of the text from the ScriptCreazioneParametri_x of the
''' same version. Editing one version's signature therefore changes only that version. All seven
''' version pairs currently produce identical text.
''' </summary>
Public Class Function_FNGenerica
    Inherits LanleRix.StoredProcedures.ElementoDatabaseGenerico


    ''' <summary>
    ''' The schema version goes straight to the base constructor, which runs before the three
    ''' inherited fields below are assigned.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = StoredProcedures.TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNGenerica"
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub


#Region " Grant "


    ''' <summary>
    ''' Returns two GRANT statements joined only by a carriage return with no semicolon, which T-SQL
    ''' accepts as whitespace between statements. Here both view definition and execute go to
    ''' UtentiPublic, so any user in that role may call the function.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sb As String

            sb = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            sb &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return sb
        End Get
    End Property


#End Region

#Region " Versione 2.5.9 "

    ''' <summary>
    ''' Returns everything after the object name: an empty parameter list, the return type and the
    ''' CLR binding. CREATE FUNCTION requires the "()" even when there are no parameters. The
    ''' [smallint] must match a 16-bit integer return type on the CLR method, or the CREATE fails.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        Dim sbScriptParametri As New Text.StringBuilder()

        ' Each fragment starts with a space so the tokens stay apart after concatenation, giving
        ' for example "[FNGenerica] () RETURNS [smallint]".
        sbScriptParametri.Append(" ()")
        ' EXECUTE AS OWNER runs the function in the security context of its owner rather than that
        ' of the caller.
        sbScriptParametri.Append(" RETURNS [smallint] WITH EXECUTE AS OWNER")
        sbScriptParametri.Append(" AS")
        ' The method name is NomeOggetto, so renaming the object means renaming the CLR method
        ' in the LanleRixDatabase assembly as well.
        sbScriptParametri.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]")

        Return sbScriptParametri.ToString

    End Function

    ''' <summary>
    ''' Result: " CREATE FUNCTION [dbo].[FNGenerica] () RETURNS [smallint] WITH EXECUTE AS OWNER
    ''' AS EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[FNGenerica]".
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
    End Function


#End Region

#Region " Versione 3.0.0 "

    ''' <summary>
    ''' Produces exactly the same text as the 2.5.9 override. Because each version has its own
    ''' override, editing this one leaves the other versions unchanged.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Dim sbScriptParametri As New Text.StringBuilder()

        sbScriptParametri.Append(" ()")
        sbScriptParametri.Append(" RETURNS [smallint] WITH EXECUTE AS OWNER")
        sbScriptParametri.Append(" AS")
        sbScriptParametri.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]")

        Return sbScriptParametri.ToString

    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        ' Pairs only with ScriptCreazioneParametri_3_0_0, so this version's CREATE text follows
        ' that method and no other.
        Return " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
    End Function

#End Region

#Region " Versione 3.0.1 "

    ''' <summary>
    ''' Identical to the 2.5.9 and 3.0.0 text; the signature did not change in this version.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String

        Dim sbScriptParametri As New Text.StringBuilder()

        sbScriptParametri.Append(" ()")
        sbScriptParametri.Append(" RETURNS [smallint] WITH EXECUTE AS OWNER")
        sbScriptParametri.Append(" AS")
        sbScriptParametri.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]")

        Return sbScriptParametri.ToString

    End Function

    Public Overrides Function ScriptServicePack_3_0_1() As String
        Return " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_1
    End Function


#End Region

#Region " Versione 3.0.2 "

    ''' <summary>
    ''' Same empty parameter list and smallint return as the earlier versions.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String

        Dim sbScriptParametri As New Text.StringBuilder()

        sbScriptParametri.Append(" ()")
        sbScriptParametri.Append(" RETURNS [smallint] WITH EXECUTE AS OWNER")
        sbScriptParametri.Append(" AS")
        sbScriptParametri.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]")

        Return sbScriptParametri.ToString

    End Function

    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_2
    End Function


#End Region

#Region " Versione 3.0.3 "


    ''' <summary>
    ''' Unchanged signature; the binding still names the UserDefinedFunctions class, whereas the
    ''' stored procedures use a StoredProcedures class.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String

        Dim sbScriptParametri As New Text.StringBuilder()

        sbScriptParametri.Append(" ()")
        sbScriptParametri.Append(" RETURNS [smallint] WITH EXECUTE AS OWNER")
        sbScriptParametri.Append(" AS")
        sbScriptParametri.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]")

        Return sbScriptParametri.ToString

    End Function

    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_3
    End Function


#End Region

#Region " Versione 3.5.0 "


    ''' <summary>
    ''' Same text again; only the method name ties it to 3.5.0.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim sbScriptParametri As New Text.StringBuilder()

        sbScriptParametri.Append(" ()")
        sbScriptParametri.Append(" RETURNS [smallint] WITH EXECUTE AS OWNER")
        sbScriptParametri.Append(" AS")
        sbScriptParametri.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]")

        Return sbScriptParametri.ToString

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function


#End Region

#Region " Versione 3.5.1 "


    ''' <summary>
    ''' Identical to every earlier version of this function.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_1() As String

        Dim sbScriptParametri As New Text.StringBuilder()

        sbScriptParametri.Append(" ()")
        sbScriptParametri.Append(" RETURNS [smallint] WITH EXECUTE AS OWNER")
        sbScriptParametri.Append(" AS")
        sbScriptParametri.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]")

        Return sbScriptParametri.ToString

    End Function

    Public Overrides Function ScriptServicePack_3_5_1() As String
        Return " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_1
    End Function


#End Region

End Class
