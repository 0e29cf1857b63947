''' <summary>
''' Builds the SQL that creates the object named in the constructor as a parameterless CLR function
''' returning smallint, plus the grant text for it. The constructor stores the object kind, name and
''' creation version in base-class fields, and the script methods read the name back through
''' NomeOggetto. There is one pair of methods for each version from 2.5.9 to 3.5.1:
''' ScriptServicePack_x writes the CREATE FUNCTION header and appends the text from its matching
''' ScriptCreazioneParametri_x. All seven tails are identical, so the generated script is the same
''' for each of these versions.
''' </summary>
Public Class View_VWGenerica
    Inherits [LanleRix].StoredProcedures.ElementoDatabaseGenerico

#Region "Costruttore"

    ''' <summary>
    ''' VersioneSchema goes straight to the base constructor, and this class never reads it. The
    ''' three fields are assigned after MyBase.New, so any code that runs inside the base
    ''' constructor sees them before these values are set.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.VIEW
        Me.NomeOggetto_inherited = "FNGenerica"
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

#End Region

#Region "Proprietà"

    ''' <summary>
    ''' Returns two statements in one string, joined by a carriage return (vbCr): VIEW DEFINITION
    ''' first, then SELECT. Both are granted to the principal named by
    ''' FunzioniComuni35.UtentiPublic, wrapped in brackets. With NomeOggetto = "FNGenerica", the
    ''' first statement is grant view definition on [dbo].[FNGenerica] to [ followed by the
    ''' UtentiPublic value and ].
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String = ""
            Stringa = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Stringa &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property

#End Region

#Region "Script 2.5.9"

    ''' <summary>
    ''' This is the text appended after the CREATE header. It starts with a space, like every
    ''' fragment here, so the concatenated pieces never run together. EXTERNAL NAME names the
    ''' assembly LanleRixDatabase, the class LanleRix.Database.UserDefinedFunctions and a method with the
    ''' same name as the object.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' The empty parentheses give the function no parameters. EXECUTE AS OWNER runs the body
        ' under the owner's security context. Because EXTERNAL NAME binds the function to a CLR
        ' method, the LanleRixDatabase assembly must already be registered in the database when
        ' this script runs.
        Dim Stringa As String = " ()" & _
                                " RETURNS [smallint] WITH EXECUTE AS OWNER" & _
                                " AS" & _
                                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Stringa
    End Function

    ''' <summary>
    ''' Builds the header followed by the 2.5.9 tail, e.g. " CREATE FUNCTION [dbo].[FNGenerica] ()" and
    ''' then the RETURNS clause. Each version's script calls only its own tail method.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim Stringa As String
        Stringa = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Stringa &= Me.ScriptCreazioneParametri_2_5_9
        Return Stringa
    End Function

#End Region

#Region "Script 3.0.0"

    ''' <summary>
    ''' This is identical to the 2.5.9 tail. Each version keeps its own copy, so editing one tail
    ''' changes the script for that version only.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim Stringa As String = " ()" & _
                                " RETURNS [smallint] WITH EXECUTE AS OWNER" & _
                                " AS" & _
                                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Stringa
    End Function

    ''' <summary>
    ''' Uses the same header as 2.5.9 but appends the 3.0.0 tail. Keeping each header paired with
    ''' its own version's tail stops definitions from different versions being mixed.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim Stringa As String
        Stringa = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Stringa &= Me.ScriptCreazioneParametri_3_0_0
        Return Stringa
    End Function

#End Region

#Region "Script 3.0.1"

    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
        Dim Stringa As String = " ()" & _
                                " RETURNS [smallint] WITH EXECUTE AS OWNER" & _
                                " AS" & _
                                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Stringa
    End Function

    Public Overrides Function ScriptServicePack_3_0_1() As String
        Dim Stringa As String
        Stringa = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Stringa &= Me.ScriptCreazioneParametri_3_0_1
        Return Stringa
    End Function

#End Region

#Region "Script 3.0.2"

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Dim Stringa As String = " ()" & _
                                " RETURNS [smallint] WITH EXECUTE AS OWNER" & _
                                " AS" & _
                                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Stringa
    End Function

    Public Overrides Function ScriptServicePack_3_0_2() As String
        Dim Stringa As String
        Stringa = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Stringa &= Me.ScriptCreazioneParametri_3_0_2
        Return Stringa
    End Function

#End Region

#Region "Script 3.0.3"

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Dim Stringa As String = " ()" & _
                                " RETURNS [smallint] WITH EXECUTE AS OWNER" & _
                                " AS" & _
                                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Stringa
    End Function

    Public Overrides Function ScriptServicePack_3_0_3() As String
        Dim Stringa As String
        Stringa = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Stringa &= Me.ScriptCreazioneParametri_3_0_3
        Return Stringa
    End Function

#End Region

#Region "Script 3.5.0"

    ''' <summary>
    ''' Same parameterless smallint signature and the same CLR binding as every earlier tail.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Stringa As String = " ()" & _
                                " RETURNS [smallint] WITH EXECUTE AS OWNER" & _
                                " AS" & _
                                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Stringa
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Stringa As String
        Stringa = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Stringa &= Me.ScriptCreazioneParametri_3_5_0
        Return Stringa
    End Function
#End Region

#Region "Script 3.5.1"

    ''' <summary>
    ''' 3.5.1 is the newest pair and still emits the same function definition as 2.5.9.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_1() As String
        Dim Stringa As String = " ()" & _
                                " RETURNS [smallint] WITH EXECUTE AS OWNER" & _
                                " AS" & _
                                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Stringa
    End Function

    Public Overrides Function ScriptServicePack_3_5_1() As String
        Dim Stringa As String
        Stringa = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Stringa &= Me.ScriptCreazioneParametri_3_5_1
        Return Stringa
    End Function
#End Region

End Class
