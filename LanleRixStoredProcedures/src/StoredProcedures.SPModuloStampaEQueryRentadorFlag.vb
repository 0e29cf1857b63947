' Generates the T-SQL that declares eight CLR stored procedures: two for print modules, and three
' each for Flag3 and Flag2 general queries and their components. Each procedure has its own class
' derived from ElementoDatabaseGenerico. Each constructor stores the object type, the name and a
' creation version of 2.5.0 in inherited fields, and every script reads the name back through
' NomeOggetto. For each of four suffixed versions, a ScriptCreazioneParametri method returns the
' parameter list plus the EXTERNAL NAME binding, and the matching ScriptServicePack method puts
' CREATE PROCEDURE in front of it. ScriptGrant returns the permission statements for the
' procedure.
Option Strict On
Option Explicit On
Option Infer On


#Region " StoredProcedure_SPModuloStampaElimina "

Public Class StoredProcedure_SPModuloStampaElimina
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The base constructor runs first with VersioneSchema. The type, name and creation version are
    ''' written into the inherited fields only after it returns, so they hold these values before
    ''' any script member of the instance is read.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        ' The same name is used as the SQL procedure name and as the CLR method name in
        ' EXTERNAL NAME. Renaming it therefore means renaming the method in the LanleRixDatabase
        ' assembly as well.
        Me.NomeOggetto_inherited = "SPModuloStampaElimina"
        ' Every class in this file records 2.5.0 as its creation version, although its oldest
        ' script pair carries the 2_5_9 suffix.
        Me.VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' The property is rebuilt from NomeOggetto on every read. For this class the first statement
    ''' reads "grant view definition on [dbo].[SPModuloStampaElimina] to [" followed by the
    ''' UtentiPublic name and a closing bracket.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Risultato As String

            ' The two grant statements are separated by vbCr alone, with no line feed.
            ' UtentiPublic gets only VIEW DEFINITION. EXECUTE goes only to SupervisoriLanleRix,
            ' so other users can read the definition but cannot run the procedure.
            Risultato = "grant view definition on [dbo].[" + Me.NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            ' The += appends after the carriage return, so the execute grant always comes second
            ' and the string ends with no separator.
            Risultato += "grant execute on [dbo].[" + Me.NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Risultato
        End Get
    End Property


    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim ScriptParametri As String

        ' WITH EXECUTE AS OWNER runs the procedure under the owner's security context instead of
        ' the caller's. EXTERNAL NAME binds it to the method of the same name in class
        ' LanleRix.Database.StoredProcedures of assembly LanleRixDatabase. SQL Server checks the
        ' parameter count, order and types against that method when the CREATE runs, and OUTPUT
        ' parameters must map to by-reference arguments.
        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @SIDModuloStampa [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim ScriptServicePack As String

        ' The parameter method is called instead of copying its text, so an edit to
        ' ScriptCreazioneParametri_2_5_9 reaches this statement too. The statement is CREATE, not
        ' ALTER, so it fails if dbo already holds a procedure with this name.
        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_2_5_9()
        Return ScriptServicePack
    End Function

    ''' <summary>
    ''' This returns exactly the same text as the 2_5_9 version. The two are separate overrides, so
    ''' an edit to one does not carry over to the other.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @SIDModuloStampa [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    ''' <summary>
    ''' The construction is the same as ScriptServicePack_2_5_9, over the 3_0_0 parameter text, so
    ''' the two statements come out identical.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_0_0()
        Return ScriptServicePack
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @StringaErrore [nvarchar](4000) OUTPUT," + _
               "   @SIDModuloStampa [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    ''' <summary>
    ''' This yields a three-parameter CREATE PROCEDURE: two outputs, then the module identifier.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_0_3()
        Return ScriptServicePack
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @StringaErrore [nvarchar](4000) OUTPUT," + _
               "   @SwTestaDirittiEsecuzione [bit]," + _
               "   @SIDOrganizzazione [uniqueidentifier]," + _
               "   @SIDModuloStampa [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_5_0()
        Return ScriptServicePack
    End Function

End Class

#End Region
#Region " StoredProcedure_SPModuloStampaCreaOModifica "

''' <summary>
''' Script source for the CLR procedure SPModuloStampaCreaOModifica. It takes the module identifier
''' with a description, a module type and the page width and height. Its list grows across versions
''' by the same insertions as SPModuloStampaElimina.
''' </summary>
Public Class StoredProcedure_SPModuloStampaCreaOModifica
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        ' A misspelt name here would break the CREATE statement and both grants at once, because
        ' all three read it through NomeOggetto.
        Me.NomeOggetto_inherited = "SPModuloStampaCreaOModifica"
        Me.VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Risultato As String

            ' These are the same grants as the delete procedure: view definition for
            ' UtentiPublic, execute only for SupervisoriLanleRix.
            Risultato = "grant view definition on [dbo].[" + Me.NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            Risultato += "grant execute on [dbo].[" + Me.NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Risultato
        End Get
    End Property


    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim ScriptParametri As String

        ' The description is declared as nvarchar(4000), the largest fixed nvarchar length, which
        ' caps it at 4000 characters.
        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @SIDModuloStampa [uniqueidentifier]," + _
               "   @DescrizioneModuloStampa [nvarchar](4000)," + _
               "   @TipoModulo [smallint]," + _
               "   @PaginaWidth [int]," + _
               "   @PaginaHeight [int]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    ''' <summary>
    ''' This returns the six-parameter CREATE PROCEDURE for SPModuloStampaCreaOModifica.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_2_5_9()
        Return ScriptServicePack
    End Function

    ''' <summary>
    ''' This is the same text as 2_5_9, just as in the delete class.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @SIDModuloStampa [uniqueidentifier]," + _
               "   @DescrizioneModuloStampa [nvarchar](4000)," + _
               "   @TipoModulo [smallint]," + _
               "   @PaginaWidth [int]," + _
               "   @PaginaHeight [int]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    ''' <summary>
    ''' The 3_0_0 statement matches the 2_5_9 one character for character.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_0_0()
        Return ScriptServicePack
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @StringaErrore [nvarchar](4000) OUTPUT," + _
               "   @SIDModuloStampa [uniqueidentifier]," + _
               "   @DescrizioneModuloStampa [nvarchar](4000)," + _
               "   @TipoModulo [smallint]," + _
               "   @PaginaWidth [int]," + _
               "   @PaginaHeight [int]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    ''' <summary>
    ''' This wraps the seven-parameter 3_0_3 list in CREATE PROCEDURE.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_0_3()
        Return ScriptServicePack
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @StringaErrore [nvarchar](4000) OUTPUT," + _
               "   @SwTestaDirittiEsecuzione [bit]," + _
               "   @SIDOrganizzazione [uniqueidentifier]," + _
               "   @SIDModuloStampa [uniqueidentifier]," + _
               "   @DescrizioneModuloStampa [nvarchar](4000)," + _
               "   @TipoModulo [smallint]," + _
               "   @PaginaWidth [int]," + _
               "   @PaginaHeight [int]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_5_0()
        Return ScriptServicePack
    End Function

End Class

#End Region
#Region " StoredProcedure_SPQueryRentadorFlag3ComponenteCreaOModifica "

''' <summary>
''' Script source for the CLR procedure SPQueryRentadorFlag3ComponenteCreaOModifica, which
''' creates or updates one component of a Flag3 general query.
''' </summary>
Public Class StoredProcedure_SPQueryRentadorFlag3ComponenteCreaOModifica
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The setup is the same as for the print module classes. The name stored here selects the CLR
    ''' method SPQueryRentadorFlag3ComponenteCreaOModifica in the EXTERNAL NAME clause.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPQueryRentadorFlag3ComponenteCreaOModifica"
        Me.VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' The grants match the print module procedures: view definition to the UtentiPublic name and
    ''' execute to the SupervisoriLanleRix name, joined by one carriage return.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Risultato As String

            Risultato = "grant view definition on [dbo].[" + Me.NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            Risultato += "grant execute on [dbo].[" + Me.NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Risultato
        End Get
    End Property


    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @SIDQGFlag3 [uniqueidentifier]," + _
               "   @SIDOrganizzazione [uniqueidentifier]," + _
               "   @SIDFlag3 [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    ''' <summary>
    ''' This returns " CREATE PROCEDURE [dbo].[SPQueryRentadorFlag3ComponenteCreaOModifica]"
    ''' followed directly by the four-parameter 2_5_9 text.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_2_5_9()
        Return ScriptServicePack
    End Function

    ''' <summary>
    ''' The text is identical to 2_5_9, so the 2_5_9 and 3_0_0 statements are the same.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @SIDQGFlag3 [uniqueidentifier]," + _
               "   @SIDOrganizzazione [uniqueidentifier]," + _
               "   @SIDFlag3 [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_0_0()
        Return ScriptServicePack
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @StringaErrore [nvarchar](4000) OUTPUT," + _
               "   @SIDQGFlag3 [uniqueidentifier]," + _
               "   @SIDOrganizzazione [uniqueidentifier]," + _
               "   @SIDFlag3 [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    ''' <summary>
    ''' This wraps the five-parameter list in CREATE PROCEDURE.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_0_3()
        Return ScriptServicePack
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @StringaErrore [nvarchar](4000) OUTPUT," + _
               "   @SwTestaDirittiEsecuzione [bit]," + _
               "   @SIDQGFlag3 [uniqueidentifier]," + _
               "   @SIDOrganizzazione [uniqueidentifier]," + _
               "   @SIDFlag3 [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_5_0()
        Return ScriptServicePack
    End Function

End Class

#End Region
#Region " StoredProcedure_SPQueryRentadorFlag3ComponenteElimina "

''' <summary>
''' Script source for the CLR procedure SPQueryRentadorFlag3ComponenteElimina, which deletes a
''' Flag3 query component. Its parameter lists are identical to the create-or-update component
''' procedure at every version. Only the name, and with it the bound CLR method, differs.
''' </summary>
Public Class StoredProcedure_SPQueryRentadorFlag3ComponenteElimina
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Only this name differs from the save class, so identical argument lists bind to a different
    ''' CLR method.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPQueryRentadorFlag3ComponenteElimina"
        Me.VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Risultato As String

            ' Both grants are rebuilt on every read. A carriage return with no line feed after it
            ' sits between them, so a viewer that breaks lines only on line feeds shows them on
            ' one line.
            Risultato = "grant view definition on [dbo].[" + Me.NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            Risultato += "grant execute on [dbo].[" + Me.NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Risultato
        End Get
    End Property


    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @SIDQGFlag3 [uniqueidentifier]," + _
               "   @SIDOrganizzazione [uniqueidentifier]," + _
               "   @SIDFlag3 [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    ''' <summary>
    ''' This returns the four-parameter CREATE PROCEDURE for SPQueryRentadorFlag3ComponenteElimina.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_2_5_9()
        Return ScriptServicePack
    End Function

    ''' <summary>
    ''' The text is the same as 2_5_9.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @SIDQGFlag3 [uniqueidentifier]," + _
               "   @SIDOrganizzazione [uniqueidentifier]," + _
               "   @SIDFlag3 [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_0_0()
        Return ScriptServicePack
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @StringaErrore [nvarchar](4000) OUTPUT," + _
               "   @SIDQGFlag3 [uniqueidentifier]," + _
               "   @SIDOrganizzazione [uniqueidentifier]," + _
               "   @SIDFlag3 [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_0_3()
        Return ScriptServicePack
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @StringaErrore [nvarchar](4000) OUTPUT," + _
               "   @SwTestaDirittiEsecuzione [bit]," + _
               "   @SIDQGFlag3 [uniqueidentifier]," + _
               "   @SIDOrganizzazione [uniqueidentifier]," + _
               "   @SIDFlag3 [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    ''' <summary>
    ''' This wraps the six-parameter list in CREATE PROCEDURE, keeping the same order as the save
    ''' procedure's 3_5_0 statement.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_5_0()
        Return ScriptServicePack
    End Function

End Class

#End Region
#Region " StoredProcedure_SPQueryRentadorFlag3CreaOModifica "

''' <summary>
''' Script source for the CLR procedure SPQueryRentadorFlag3CreaOModifica, which creates or
''' updates a Flag3 general query itself, as opposed to its components.
''' </summary>
Public Class StoredProcedure_SPQueryRentadorFlag3CreaOModifica
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The name recorded here identifies the query-level save procedure, as distinct from the
    ''' component procedures above.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPQueryRentadorFlag3CreaOModifica"
        Me.VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' The grants follow the same two-statement pattern, with this class's name in both.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Risultato As String

            Risultato = "grant view definition on [dbo].[" + Me.NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            Risultato += "grant execute on [dbo].[" + Me.NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Risultato
        End Get
    End Property


    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @SIDQGFlag3 [uniqueidentifier]," + _
               "   @DescrizioneQGFlag3 [nvarchar](4000)" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_2_5_9()
        Return ScriptServicePack
    End Function

    ''' <summary>
    ''' The text is identical to 2_5_9.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @SIDQGFlag3 [uniqueidentifier]," + _
               "   @DescrizioneQGFlag3 [nvarchar](4000)" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_0_0()
        Return ScriptServicePack
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @StringaErrore [nvarchar](4000) OUTPUT," + _
               "   @SIDQGFlag3 [uniqueidentifier]," + _
               "   @DescrizioneQGFlag3 [nvarchar](4000)" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    ''' <summary>
    ''' This wraps the four-parameter list in CREATE PROCEDURE.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_0_3()
        Return ScriptServicePack
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @StringaErrore [nvarchar](4000) OUTPUT," + _
               "   @SwTestaDirittiEsecuzione [bit]," + _
               "   @SIDQGFlag3 [uniqueidentifier]," + _
               "   @DescrizioneQGFlag3 [nvarchar](4000)" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_5_0()
        Return ScriptServicePack
    End Function

End Class

#End Region
#Region " StoredProcedure_SPQueryRentadorFlag3Elimina "

''' <summary>
''' Script source for the CLR procedure SPQueryRentadorFlag3Elimina, which deletes a Flag3
''' general query by its identifier alone.
''' </summary>
Public Class StoredProcedure_SPQueryRentadorFlag3Elimina
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The setup follows the same three assignments, with the name SPQueryRentadorFlag3Elimina.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPQueryRentadorFlag3Elimina"
        Me.VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' This builds the same pair of grant statements from this class's name.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Risultato As String

            Risultato = "grant view definition on [dbo].[" + Me.NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            Risultato += "grant execute on [dbo].[" + Me.NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Risultato
        End Get
    End Property


    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @SIDQGFlag3 [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_2_5_9()
        Return ScriptServicePack
    End Function

    ''' <summary>
    ''' The text is the same as 2_5_9.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @SIDQGFlag3 [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_0_0()
        Return ScriptServicePack
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @StringaErrore [nvarchar](4000) OUTPUT," + _
               "   @SIDQGFlag3 [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    ''' <summary>
    ''' This wraps the three-parameter list in CREATE PROCEDURE.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_0_3()
        Return ScriptServicePack
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @StringaErrore [nvarchar](4000) OUTPUT," + _
               "   @SwTestaDirittiEsecuzione [bit]," + _
               "   @SIDQGFlag3 [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_5_0()
        Return ScriptServicePack
    End Function

End Class

#End Region
#Region " StoredProcedure_SPQueryRentadorFlag2ComponenteCreaOModifica "

''' <summary>
''' Script source for the CLR procedure SPQueryRentadorFlag2ComponenteCreaOModifica. It mirrors
''' the Flag3 component procedure, with Flag2 identifiers in the same positions.
''' </summary>
Public Class StoredProcedure_SPQueryRentadorFlag2ComponenteCreaOModifica
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The setup matches the Flag3 component class apart from the name, which selects the CLR
    ''' method SPQueryRentadorFlag2ComponenteCreaOModifica.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPQueryRentadorFlag2ComponenteCreaOModifica"
        Me.VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' The grants are the same two statements, built from this class's name.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Risultato As String

            Risultato = "grant view definition on [dbo].[" + Me.NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            Risultato += "grant execute on [dbo].[" + Me.NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Risultato
        End Get
    End Property


    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @SIDQGFlag2 [uniqueidentifier]," + _
               "   @SIDOrganizzazione [uniqueidentifier]," + _
               "   @SIDFlag2 [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    ''' <summary>
    ''' This returns the four-parameter CREATE PROCEDURE for
    ''' SPQueryRentadorFlag2ComponenteCreaOModifica.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_2_5_9()
        Return ScriptServicePack
    End Function

    ''' <summary>
    ''' The text is identical to 2_5_9.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @SIDQGFlag2 [uniqueidentifier]," + _
               "   @SIDOrganizzazione [uniqueidentifier]," + _
               "   @SIDFlag2 [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_0_0()
        Return ScriptServicePack
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @StringaErrore [nvarchar](4000) OUTPUT," + _
               "   @SIDQGFlag2 [uniqueidentifier]," + _
               "   @SIDOrganizzazione [uniqueidentifier]," + _
               "   @SIDFlag2 [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    ''' <summary>
    ''' This wraps the five-parameter list in CREATE PROCEDURE.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_0_3()
        Return ScriptServicePack
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @StringaErrore [nvarchar](4000) OUTPUT," + _
               "   @SwTestaDirittiEsecuzione [bit]," + _
               "   @SIDQGFlag2 [uniqueidentifier]," + _
               "   @SIDOrganizzazione [uniqueidentifier]," + _
               "   @SIDFlag2 [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_5_0()
        Return ScriptServicePack
    End Function

End Class

#End Region
#Region " StoredProcedure_SPQueryRentadorFlag2ComponenteElimina "

''' <summary>
''' Script source for the CLR procedure SPQueryRentadorFlag2ComponenteElimina. Its parameter
''' lists are identical to the Flag2 component save procedure at every version.
''' </summary>
Public Class StoredProcedure_SPQueryRentadorFlag2ComponenteElimina
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Only this name distinguishes the class from the Flag2 component save class. The same
    ''' argument lists bind to the CLR method SPQueryRentadorFlag2ComponenteElimina.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPQueryRentadorFlag2ComponenteElimina"
        Me.VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' This builds the same view definition and execute grants, named for this procedure.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Risultato As String

            Risultato = "grant view definition on [dbo].[" + Me.NomeOggetto + "] to [" + FunzioniComuni35.UtentiPublic + "]" + vbCr
            Risultato += "grant execute on [dbo].[" + Me.NomeOggetto + "] to [" + FunzioniComuni35.SupervisoriLanleRix + "]"

            Return Risultato
        End Get
    End Property


    ''' <summary>
    ''' There are four parameters, in the same order as the Flag2 component save procedure.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @SIDQGFlag2 [uniqueidentifier]," + _
               "   @SIDOrganizzazione [uniqueidentifier]," + _
               "   @SIDFlag2 [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    ''' <summary>
    ''' This returns the four-parameter CREATE PROCEDURE for SPQueryRentadorFlag2ComponenteElimina.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_2_5_9()
        Return ScriptServicePack
    End Function

    ''' <summary>
    ''' The text is the same as 2_5_9.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @SIDQGFlag2 [uniqueidentifier]," + _
               "   @SIDOrganizzazione [uniqueidentifier]," + _
               "   @SIDFlag2 [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_0_0()
        Return ScriptServicePack
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @StringaErrore [nvarchar](4000) OUTPUT," + _
               "   @SIDQGFlag2 [uniqueidentifier]," + _
               "   @SIDOrganizzazione [uniqueidentifier]," + _
               "   @SIDFlag2 [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    ''' <summary>
    ''' This wraps the five-parameter list in CREATE PROCEDURE.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_0_3()
        Return ScriptServicePack
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim ScriptParametri As String

        ScriptParametri = "   @Ritorno [int] OUTPUT," + _
               "   @StringaErrore [nvarchar](4000) OUTPUT," + _
               "   @SwTestaDirittiEsecuzione [bit]," + _
               "   @SIDQGFlag2 [uniqueidentifier]," + _
               "   @SIDOrganizzazione [uniqueidentifier]," + _
               "   @SIDFlag2 [uniqueidentifier]" + _
               " WITH EXECUTE AS OWNER" + _
               " AS" + _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + Me.NomeOggetto + "]"
        Return ScriptParametri
    End Function
    ''' <summary>
    ''' Traced: " CREATE PROCEDURE [dbo].[SPQueryRentadorFlag2ComponenteElimina]" followed by the
    ''' six-parameter 3_5_0 text, which ends in the EXTERNAL NAME binding to the method of the same
    ''' name.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim ScriptServicePack As String

        ScriptServicePack = " CREATE PROCEDURE [dbo].[" + Me.NomeOggetto + "]" + ScriptCreazioneParametri_3_5_0()
        Return ScriptServicePack
    End Function

End Class

#End Region
