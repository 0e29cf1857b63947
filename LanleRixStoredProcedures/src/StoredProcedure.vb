' Classes that describe SQL CLR stored procedures to the base class ElementoDatabaseGenerico and
' build the T-SQL text for them. The code compiles only when the CONFIG constant is not
' "DataLayerOnly". Each constructor passes the schema version to the base, then records the object
' kind, the procedure name and the version that creates it; the classes ending in _ELIMINATA also
' record the version that drops it. For each schema version a class handles,
' ScriptCreazioneParametri_x_y_z builds the parameter list with its EXECUTE AS OWNER and EXTERNAL
' NAME clauses, and ScriptServicePack_x_y_z puts CREATE PROCEDURE in dbo in front of it.
' ScriptGrant separately returns the permission statements for the same procedure name.
Imports LanleRix.Database.Componenti
Imports LanleRix.Database.File

#If CONFIG <> "DataLayerOnly" Then

#Region " ALLEGATI "

''' <summary>
''' Describes one CLR procedure that takes a single smallint limit. It overrides only the 3.5.0
''' script members, which matches the creation version set in its constructor.
''' </summary>
Public Class StoredProcedure_SPImpostaDimensioneMassimaAllegato
    Inherits ElementoDatabaseGenerico

#Region " Creator & Destructor "

    ''' <summary>
    ''' VersioneSchema goes straight to the base constructor. Nothing in this class reads it
    ''' afterwards.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)

        ' MyBase.New must be the first statement of a VB constructor, so the identity fields below
        ' are assigned only after the base is built with VersioneSchema.
        MyBase.New(VersioneSchema)

        ' Marks the object as a stored procedure, as opposed to any other member of the
        ' TipoOggetto enumeration.
        MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        ' The script members never repeat this literal; they embed Me.NomeOggetto instead. Any
        ' name change must therefore be made here and in the bound CLR method together.
        MyBase.NomeOggetto_inherited = "SPImpostaDimensioneMassimaAllegato"

        ' Unlike the _ELIMINATA classes, this class sets no deletion version.
        MyBase.VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub

#End Region

#Region " Grant "

    ''' <summary>
    ''' Builds two GRANT statements on the single dbo procedure; both embed Me.NomeOggetto in square
    ''' brackets. Example: with name SPImpostaDimensioneMassimaAllegato, the first statement is
    ''' "grant view definition on [dbo].[SPImpostaDimensioneMassimaAllegato] to [" followed by the
    ''' FunzioniComuni35.UtentiPublic value and "]".
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            Dim stringaScript As String

            stringaScript = ""
            ' The two statements are split only by a carriage return (vbCr), not CR LF. T-SQL
            ' accepts any whitespace between statements, so both run as one batch without a
            ' semicolon.
            stringaScript = stringaScript & "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' The UtentiPublic principal only gets VIEW DEFINITION, which exposes the procedure's
            ' metadata but does not let it run. EXECUTE goes to the SupervisoriLanleRix principal
            ' alone.
            stringaScript = stringaScript & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return stringaScript

        End Get
    End Property

#End Region

#Region " 3.5.0 "

    ''' <summary>
    ''' Returns the text placed right after the procedure name: parameters, options and binding, all
    ''' on one line with no line breaks. ScriptServicePack_3_5_0 is the caller shown here.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim stringaScript As String

        stringaScript = ""
        ' Each fragment starts with three spaces, so the pieces stay separated by whitespace when
        ' joined. The two OUTPUT parameters come first.
        stringaScript = stringaScript & "   @Ritorno [int] OUTPUT,"
        stringaScript = stringaScript & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        ' A bit parameter arrives in the CLR method as SqlBoolean or Boolean. It can be 0, 1 or
        ' NULL.
        stringaScript = stringaScript & "   @SwTestaDirittiEsecuzione [bit],"
        ' This is the last parameter, so it has no trailing comma; a comma before WITH would be a
        ' syntax error. The smallint range is -32768 to 32767, and a caller's value outside it
        ' fails conversion before the CLR code runs.
        stringaScript = stringaScript & "   @DimensioneMassimaAllegato [smallint]"

        ' The leading space is needed because the previous fragment ends in "]" with no space
        ' after it. EXECUTE AS OWNER runs the body under the procedure owner's security context
        ' instead of the caller's.
        stringaScript = stringaScript & " WITH EXECUTE AS OWNER"
        ' The bare AS separates the header from the body. Here the body is just the EXTERNAL NAME
        ' clause that follows, not T-SQL statements.
        stringaScript = stringaScript & " AS"
        ' EXTERNAL NAME binds the procedure to a CLR method in assembly LanleRixDatabase, class
        ' LanleRix.Database.StoredProcedures, whose method name must equal NomeOggetto. SQL
        ' Server rejects the CREATE unless that method's parameters match this list in count,
        ' order and type, with each OUTPUT parameter taken by reference on the CLR side.
        stringaScript = stringaScript & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        ' The result is one line with no leading CREATE keyword, so calling it alone does not give
        ' a runnable statement.
        Return stringaScript

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' SQL Server rejects CREATE PROCEDURE when dbo already holds an object with this name. The
        ' statement can therefore only succeed where no such object exists.
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

End Class

#End Region

#Region " ORGANIZZAZIONI "

''' <summary>
''' Describes a procedure that exists between schema versions 3.0.0 and 3.5.0. It overrides only the
''' 3.0.0 script members, so any signature here is the one from 3.0.0.
''' </summary>
Public Class StoredProcedure_SPOrganizzazioneModuloStampaHardwareModifica_ELIMINATA
    Inherits ElementoDatabaseGenerico

#Region " Creator & Destructor "

    ''' <summary>
    ''' Sets the same identity fields as the other constructors, plus a deletion version.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        ' The stored name has no _ELIMINATA suffix. The suffix appears only in the class name, and
        ' the created procedure and its grants use this literal.
        MyBase.NomeOggetto_inherited = "SPOrganizzazioneModuloStampaHardwareModifica"

        ' Creation at 3.0.0 matches the only ScriptServicePack override in the class.
        MyBase.VersioneDiCreazione_inherited = New Version(3, 0, 0)
        ' The deletion version set here is the same version that creates
        ' SPImpostaDimensioneMassimaAllegato above.
        MyBase.VersioneDiEliminazione_inherited = New Version(3, 5, 0)

    End Sub

#End Region

#Region " Grant "

    ''' <summary>
    ''' Same two-statement grant as SPImpostaDimensioneMassimaAllegato: view definition to
    ''' UtentiPublic, execute only to SupervisoriLanleRix. The parentheses around the return value
    ''' make no difference in VB.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            Dim strScript As String

            strScript = ""
            ' The statements are split by a bare carriage return, as in the other grant builders.
            strScript = strScript & "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            strScript = strScript & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return (strScript)

        End Get
    End Property

#End Region

#Region " 3.0.0 "

    ''' <summary>
    ''' Five parameters in one line of text; the first two are OUTPUT. Each uniqueidentifier maps to
    ''' SqlGuid or Guid in the CLR method.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Dim strScript As String

        strScript = ""
        ' The int OUTPUT comes first, so the CLR method must take a ByRef integer as its first
        ' argument.
        strScript = strScript & "   @Ritorno [int] OUTPUT,"
        strScript = strScript & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        strScript = strScript & "   @SIDOrganizzazione [uniqueidentifier],"
        strScript = strScript & "   @SIDModuloStampaHardware [uniqueidentifier],"
        ' The last parameter has no comma, so the WITH fragment can follow directly.
        strScript = strScript & "   @ModuloStampaHardwareBloccato [bit]"

        ' The leading space separates "[bit]" from WITH.
        strScript = strScript & " WITH EXECUTE AS OWNER"
        strScript = strScript & " AS"
        strScript = strScript & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return (strScript)

    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
    End Function

#End Region

End Class

''' <summary>
''' A parallel to SPOrganizzazioneModuloStampaHardwareModifica with the same life span from 3.0.0 to
''' 3.5.0. It differs only in name and in the two trailing parameter names.
''' </summary>
Public Class StoredProcedure_SPOrganizzazioneModuloStampaChiamateModifica_ELIMINATA
    Inherits ElementoDatabaseGenerico

#Region " Creator & Destructor "

    ''' <summary>
    ''' Passes the schema version to the base, then sets kind, name and the pair of lifetime
    ''' versions.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        ' The procedure name carries no _ELIMINATA suffix, as in the previous class.
        MyBase.NomeOggetto_inherited = "SPOrganizzazioneModuloStampaChiamateModifica"

        ' Creation and deletion versions are the same as the hardware variant's. That makes 3.0.0
        ' the only version this class scripts.
        MyBase.VersioneDiCreazione_inherited = New Version(3, 0, 0)
        MyBase.VersioneDiEliminazione_inherited = New Version(3, 5, 0)

    End Sub

#End Region

#Region " Grant "

    ''' <summary>
    ''' Grants view definition to UtentiPublic and execute to SupervisoriLanleRix only, split by
    ''' vbCr.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            Dim strScript As String

            strScript = ""
            strScript = strScript & "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            strScript = strScript & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return (strScript)

        End Get
    End Property

#End Region

#Region " 3.0.0 "

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Dim strScript As String

        strScript = ""
        ' Both OUTPUT parameters come first. Their order must match the CLR method's ByRef
        ' arguments.
        strScript = strScript & "   @Ritorno [int] OUTPUT,"
        strScript = strScript & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        strScript = strScript & "   @SIDOrganizzazione [uniqueidentifier],"
        strScript = strScript & "   @SIDModuloStampaChiamate [uniqueidentifier],"
        ' The last parameter is a bit with no trailing comma.
        strScript = strScript & "   @ModuloStampaChiamateBloccato [bit]"

        strScript = strScript & " WITH EXECUTE AS OWNER"
        strScript = strScript & " AS"
        strScript = strScript & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return (strScript)

    End Function

    ''' <summary>
    ''' Joins the fixed CREATE prefix with the 3.0.0 parameter text into one statement.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
    End Function

#End Region

End Class

#End Region

#Region " MODULI STAMPA "

''' <summary>
''' Describes a procedure created at 2.5.0 and dropped at 3.0.0; its only overrides are the 2.5.9
''' script members. Its parameter text matches the 3.0.0 text of
''' SPOrganizzazioneModuloStampaChiamateModifica word for word, under a different procedure name.
''' </summary>
Public Class StoredProcedure_SPOrganizzazioneModuloStampaModifica_ELIMINATA
    Inherits ElementoDatabaseGenerico

#Region " Creator & Destructor "

    ''' <summary>
    ''' Same constructor pattern: base first, then kind, name and both lifetime versions.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        MyBase.NomeOggetto_inherited = "SPOrganizzazioneModuloStampaModifica"

        ' The creation version is 2.5.0, but the scripts this class overrides are for 2.5.9.
        MyBase.VersioneDiCreazione_inherited = New Version(2, 5, 0)
        ' The deletion version is 3.0.0, the version in which
        ' SPOrganizzazioneModuloStampaChiamateModifica is created.
        MyBase.VersioneDiEliminazione_inherited = New Version(3, 0, 0)

    End Sub

#End Region

#Region " Grant "

    ''' <summary>
    ''' Same grant text as the other organisation procedures: execute to SupervisoriLanleRix alone.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            Dim strScript As String

            strScript = ""
            strScript = strScript & "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            strScript = strScript & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return (strScript)

        End Get
    End Property

#End Region

#Region " 2.5.9 "

    ''' <summary>
    ''' Five parameters: two OUTPUT, then two uniqueidentifier inputs and a bit.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        Dim strScript As String

        strScript = ""
        ' The OUTPUT parameters lead the list. The CLR method must therefore declare its two ByRef
        ' arguments first.
        strScript = strScript & "   @Ritorno [int] OUTPUT,"
        strScript = strScript & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        strScript = strScript & "   @SIDOrganizzazione [uniqueidentifier],"
        strScript = strScript & "   @SIDModuloStampaChiamate [uniqueidentifier],"
        strScript = strScript & "   @ModuloStampaChiamateBloccato [bit]"

        ' Puts the EXECUTE AS OWNER option after the last parameter, separated by its leading
        ' space.
        strScript = strScript & " WITH EXECUTE AS OWNER"
        strScript = strScript & " AS"
        strScript = strScript & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return (strScript)

    End Function

    ''' <summary>
    ''' Builds the complete 2.5.9 CREATE statement from the fixed prefix and the parameter text
    ''' above.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
    End Function

#End Region

End Class

#End Region

#Region " MODULI STAMPA - PAGINE "

''' <summary>
''' Describes a procedure created at 2.5.0 that has script overrides for 2.5.9, 3.0.0, 3.0.3 and
''' 3.5.0. Each override returns a full signature, not a change to the previous one.
''' </summary>
Public Class StoredProcedure_SPModuloStampaPaginaEliminaElementi
    Inherits ElementoDatabaseGenerico

#Region " Creator & Destructor "

    ''' <summary>
    ''' Passes the schema version to the base, then sets kind, name and creation version; there is
    ''' no deletion version.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        ' The name is read back through Me.NomeOggetto by all eight script members and by
        ' ScriptGrant.
        MyBase.NomeOggetto_inherited = "SPModuloStampaPaginaEliminaElementi"

        ' Creation at 2.5.0 with no deletion version, so the class stays in the schema from 2.5.0
        ' on.
        MyBase.VersioneDiCreazione_inherited = New Version(2, 5, 0)

    End Sub

#End Region

#Region " Grant "

    ''' <summary>
    ''' Unlike most grants here, EXECUTE goes to three principals in one statement, each bracketed
    ''' and separated by ", ".
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            Dim stringaScript As String

            stringaScript = ""
            stringaScript = stringaScript & "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Example shape: "grant execute on [dbo].[SPModuloStampaPaginaEliminaElementi] to [S],
            ' [O], [C]", where S, O and C are the values of the three FunzioniComuni35 members.
            stringaScript = stringaScript & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return stringaScript

        End Get
    End Property

#End Region

#Region " 2.5.9 "

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        Dim stringaScript As String

        stringaScript = ""
        stringaScript = stringaScript & "   @Ritorno [int] OUTPUT,"
        stringaScript = stringaScript & "   @SIDModuloStampa [uniqueidentifier],"
        ' The last parameter has no comma.
        stringaScript = stringaScript & "   @SIDPagina [uniqueidentifier]"

        stringaScript = stringaScript & " WITH EXECUTE AS OWNER"
        stringaScript = stringaScript & " AS"
        stringaScript = stringaScript & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return stringaScript

    End Function

    ''' <summary>
    ''' Puts the CREATE prefix in front of the 2.5.9 parameter text.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
    End Function

#End Region

#Region " 3.0.0 "

    ''' <summary>
    ''' The text is identical to the 2.5.9 list. Because each version has its own method, changing
    ''' one does not change the other.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Dim stringaScript As String

        stringaScript = ""
        stringaScript = stringaScript & "   @Ritorno [int] OUTPUT,"
        stringaScript = stringaScript & "   @SIDModuloStampa [uniqueidentifier],"
        ' The closing parameter has no trailing comma before WITH.
        stringaScript = stringaScript & "   @SIDPagina [uniqueidentifier]"

        stringaScript = stringaScript & " WITH EXECUTE AS OWNER"
        stringaScript = stringaScript & " AS"
        stringaScript = stringaScript & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return stringaScript

    End Function

    ''' <summary>
    ''' Builds the 3.0.0 CREATE statement from its own parameter method.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
    End Function

#End Region

#Region " 3.0.3 "

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String

        Dim stringaScript As String

        stringaScript = ""
        stringaScript = stringaScript & "   @Ritorno [int] OUTPUT,"
        ' nvarchar(4000) is the largest non-max nvarchar length; SqlString or SqlChars receives it
        ' on the CLR side.
        stringaScript = stringaScript & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        stringaScript = stringaScript & "   @SIDModuloStampa [uniqueidentifier],"
        stringaScript = stringaScript & "   @SIDPagina [uniqueidentifier]"

        stringaScript = stringaScript & " WITH EXECUTE AS OWNER"
        stringaScript = stringaScript & " AS"
        stringaScript = stringaScript & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return stringaScript

    End Function

    ''' <summary>
    ''' Builds the 3.0.3 CREATE statement.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_3
    End Function

#End Region

#Region " 3.5.0 "

    ''' <summary>
    ''' The 3.5.0 signature puts a bit and an organisation uniqueidentifier between the two OUTPUT
    ''' parameters and the existing inputs, giving six in all.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim stringaScript As String

        stringaScript = ""
        stringaScript = stringaScript & "   @Ritorno [int] OUTPUT,"
        stringaScript = stringaScript & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        ' The new inputs come after the OUTPUT pair, so every later argument in the CLR method
        ' moves two places to the right.
        stringaScript = stringaScript & "   @SwTestaDirittiEsecuzione [bit],"
        stringaScript = stringaScript & "   @SIDOrganizzazione [uniqueidentifier],"
        stringaScript = stringaScript & "   @SIDModuloStampa [uniqueidentifier],"
        stringaScript = stringaScript & "   @SIDPagina [uniqueidentifier]"

        stringaScript = stringaScript & " WITH EXECUTE AS OWNER"
        stringaScript = stringaScript & " AS"
        stringaScript = stringaScript & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return stringaScript

    End Function

    ''' <summary>
    ''' Builds the 3.5.0 CREATE statement from the six-parameter text.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

End Class

''' <summary>
''' Describes a procedure created at 2.5.0 that takes every property of one page element as a
''' separate parameter. It has overrides for 2.5.9, 3.0.0, 3.0.3 and 3.5.0.
''' </summary>
Public Class StoredProcedure_SPModuloStampaPaginaCreaElemento
    Inherits ElementoDatabaseGenerico

#Region " Creator & Destructor "

    ''' <summary>
    ''' Same constructor pattern as the other page procedures; no deletion version.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        MyBase.NomeOggetto_inherited = "SPModuloStampaPaginaCreaElemento"

        ' Creation at 2.5.0 with no deletion version, so all four versioned scripts below apply to
        ' a live object.
        MyBase.VersioneDiCreazione_inherited = New Version(2, 5, 0)

    End Sub

#End Region

#Region " Grant "

    ''' <summary>
    ''' Only SupervisoriLanleRix gets EXECUTE here, unlike the two page-deletion procedures, which
    ''' also grant it to the operator and call-centre principals.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            Dim stringaScript As String

            stringaScript = ""
            stringaScript = stringaScript & "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            stringaScript = stringaScript & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return stringaScript

        End Get
    End Property

#End Region

#Region " 2.5.9 "

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        Dim stringaScript As String

        stringaScript = ""
        stringaScript = stringaScript & "   @Ritorno [int] OUTPUT,"
        stringaScript = stringaScript & "   @SIDModuloStampa [uniqueidentifier],"
        stringaScript = stringaScript & "   @SIDPagina [uniqueidentifier],"
        ' smallint accepts -32768 to 32767; a value outside that range fails conversion before the
        ' CLR code runs.
        stringaScript = stringaScript & "   @CodiceElemento [smallint],"
        stringaScript = stringaScript & "   @ElementoTop [int],"
        stringaScript = stringaScript & "   @ElementoLeft [int],"
        stringaScript = stringaScript & "   @ElementoWidth [int],"
        stringaScript = stringaScript & "   @ElementoHeight [int],"
        stringaScript = stringaScript & "   @ResizableNS [bit],"
        stringaScript = stringaScript & "   @ResizableWE [bit],"
        ' varbinary(max) can carry up to 2 GB of bytes and arrives as SqlBytes or SqlBinary.
        stringaScript = stringaScript & "   @ImageElemento [varbinary](max),"
        stringaScript = stringaScript & "   @FontName [nvarchar](4000),"
        ' tinyint holds only 0 to 255, so a font size of 256 or more fails conversion. The two
        ' alignment parameters and @RigheElemento below share this limit.
        stringaScript = stringaScript & "   @FontSize [tinyint],"
        ' The colours are plain int values with a separate bit flag for transparency; the same
        ' pairing is used for @BackColor.
        stringaScript = stringaScript & "   @ForeColor [int],"
        stringaScript = stringaScript & "   @ForeColorTransparent [bit],"
        stringaScript = stringaScript & "   @BackColor [int],"
        stringaScript = stringaScript & "   @BackColorTransparent [bit],"
        stringaScript = stringaScript & "   @FontBold [bit],"
        stringaScript = stringaScript & "   @FontItalic [bit],"
        stringaScript = stringaScript & "   @FontUnderline [bit],"
        stringaScript = stringaScript & "   @FontHorizontalAlignment [tinyint],"
        stringaScript = stringaScript & "   @FontVerticalAlignment [tinyint],"
        stringaScript = stringaScript & "   @FontFormatString [nvarchar](4000),"
        stringaScript = stringaScript & "   @RigheElemento [tinyint],"
        ' @Border is the last parameter, so it has no trailing comma.
        stringaScript = stringaScript & "   @Border [bit]"

        stringaScript = stringaScript & " WITH EXECUTE AS OWNER"
        stringaScript = stringaScript & " AS"
        stringaScript = stringaScript & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return stringaScript

    End Function

    ''' <summary>
    ''' Builds the 2.5.9 CREATE statement for the 25-parameter signature.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
    End Function

#End Region

#Region " 3.0.0 "

    ''' <summary>
    ''' The 3.0.0 text is the same 25 parameters in the same order as 2.5.9.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Dim stringaScript As String

        stringaScript = ""
        stringaScript = stringaScript & "   @Ritorno [int] OUTPUT,"
        stringaScript = stringaScript & "   @SIDModuloStampa [uniqueidentifier],"
        stringaScript = stringaScript & "   @SIDPagina [uniqueidentifier],"
        stringaScript = stringaScript & "   @CodiceElemento [smallint],"
        stringaScript = stringaScript & "   @ElementoTop [int],"
        stringaScript = stringaScript & "   @ElementoLeft [int],"
        stringaScript = stringaScript & "   @ElementoWidth [int],"
        stringaScript = stringaScript & "   @ElementoHeight [int],"
        stringaScript = stringaScript & "   @ResizableNS [bit],"
        stringaScript = stringaScript & "   @ResizableWE [bit],"
        stringaScript = stringaScript & "   @ImageElemento [varbinary](max),"
        stringaScript = stringaScript & "   @FontName [nvarchar](4000),"
        stringaScript = stringaScript & "   @FontSize [tinyint],"
        stringaScript = stringaScript & "   @ForeColor [int],"
        stringaScript = stringaScript & "   @ForeColorTransparent [bit],"
        stringaScript = stringaScript & "   @BackColor [int],"
        stringaScript = stringaScript & "   @BackColorTransparent [bit],"
        stringaScript = stringaScript & "   @FontBold [bit],"
        stringaScript = stringaScript & "   @FontItalic [bit],"
        stringaScript = stringaScript & "   @FontUnderline [bit],"
        stringaScript = stringaScript & "   @FontHorizontalAlignment [tinyint],"
        stringaScript = stringaScript & "   @FontVerticalAlignment [tinyint],"
        stringaScript = stringaScript & "   @FontFormatString [nvarchar](4000),"
        stringaScript = stringaScript & "   @RigheElemento [tinyint],"
        stringaScript = stringaScript & "   @Border [bit]"

        stringaScript = stringaScript & " WITH EXECUTE AS OWNER"
        stringaScript = stringaScript & " AS"
        stringaScript = stringaScript & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return stringaScript

    End Function

    ''' <summary>
    ''' Builds the 3.0.0 CREATE statement.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
    End Function

#End Region

#Region " 3.0.3 "

    ''' <summary>
    ''' From 3.0.3 an nvarchar(4000) OUTPUT is inserted second, making 26 parameters. Every input
    ''' after it moves one place in the CLR signature.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String

        Dim stringaScript As String

        stringaScript = ""
        stringaScript = stringaScript & "   @Ritorno [int] OUTPUT,"
        ' This is the only new line relative to the 3.0.0 list.
        stringaScript = stringaScript & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        stringaScript = stringaScript & "   @SIDModuloStampa [uniqueidentifier],"
        stringaScript = stringaScript & "   @SIDPagina [uniqueidentifier],"
        stringaScript = stringaScript & "   @CodiceElemento [smallint],"
        stringaScript = stringaScript & "   @ElementoTop [int],"
        stringaScript = stringaScript & "   @ElementoLeft [int],"
        stringaScript = stringaScript & "   @ElementoWidth [int],"
        stringaScript = stringaScript & "   @ElementoHeight [int],"
        stringaScript = stringaScript & "   @ResizableNS [bit],"
        stringaScript = stringaScript & "   @ResizableWE [bit],"
        stringaScript = stringaScript & "   @ImageElemento [varbinary](max),"
        stringaScript = stringaScript & "   @FontName [nvarchar](4000),"
        stringaScript = stringaScript & "   @FontSize [tinyint],"
        stringaScript = stringaScript & "   @ForeColor [int],"
        stringaScript = stringaScript & "   @ForeColorTransparent [bit],"
        stringaScript = stringaScript & "   @BackColor [int],"
        stringaScript = stringaScript & "   @BackColorTransparent [bit],"
        stringaScript = stringaScript & "   @FontBold [bit],"
        stringaScript = stringaScript & "   @FontItalic [bit],"
        stringaScript = stringaScript & "   @FontUnderline [bit],"
        stringaScript = stringaScript & "   @FontHorizontalAlignment [tinyint],"
        stringaScript = stringaScript & "   @FontVerticalAlignment [tinyint],"
        stringaScript = stringaScript & "   @FontFormatString [nvarchar](4000),"
        stringaScript = stringaScript & "   @RigheElemento [tinyint],"
        stringaScript = stringaScript & "   @Border [bit]"

        stringaScript = stringaScript & " WITH EXECUTE AS OWNER"
        stringaScript = stringaScript & " AS"
        stringaScript = stringaScript & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return stringaScript

    End Function

    ''' <summary>
    ''' Builds the 3.0.3 CREATE statement.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_3
    End Function

#End Region

#Region " 3.5.0 "

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim stringaScript As String

        stringaScript = ""
        stringaScript = stringaScript & "   @Ritorno [int] OUTPUT,"
        stringaScript = stringaScript & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        ' The same bit and organisation pair is inserted at the same position in every 3.5.0
        ' signature of the page procedures.
        stringaScript = stringaScript & "   @SwTestaDirittiEsecuzione [bit],"
        stringaScript = stringaScript & "   @SIDOrganizzazione [uniqueidentifier],"
        stringaScript = stringaScript & "   @SIDModuloStampa [uniqueidentifier],"
        stringaScript = stringaScript & "   @SIDPagina [uniqueidentifier],"
        stringaScript = stringaScript & "   @CodiceElemento [smallint],"
        stringaScript = stringaScript & "   @ElementoTop [int],"
        stringaScript = stringaScript & "   @ElementoLeft [int],"
        stringaScript = stringaScript & "   @ElementoWidth [int],"
        stringaScript = stringaScript & "   @ElementoHeight [int],"
        stringaScript = stringaScript & "   @ResizableNS [bit],"
        stringaScript = stringaScript & "   @ResizableWE [bit],"
        stringaScript = stringaScript & "   @ImageElemento [varbinary](max),"
        stringaScript = stringaScript & "   @FontName [nvarchar](4000),"
        stringaScript = stringaScript & "   @FontSize [tinyint],"
        stringaScript = stringaScript & "   @ForeColor [int],"
        stringaScript = stringaScript & "   @ForeColorTransparent [bit],"
        stringaScript = stringaScript & "   @BackColor [int],"
        stringaScript = stringaScript & "   @BackColorTransparent [bit],"
        stringaScript = stringaScript & "   @FontBold [bit],"
        stringaScript = stringaScript & "   @FontItalic [bit],"
        stringaScript = stringaScript & "   @FontUnderline [bit],"
        stringaScript = stringaScript & "   @FontHorizontalAlignment [tinyint],"
        stringaScript = stringaScript & "   @FontVerticalAlignment [tinyint],"
        stringaScript = stringaScript & "   @FontFormatString [nvarchar](4000),"
        stringaScript = stringaScript & "   @RigheElemento [tinyint],"
        stringaScript = stringaScript & "   @Border [bit]"

        stringaScript = stringaScript & " WITH EXECUTE AS OWNER"
        stringaScript = stringaScript & " AS"
        stringaScript = stringaScript & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return stringaScript

    End Function

    ''' <summary>
    ''' Builds the 3.5.0 CREATE statement from the 28-parameter text.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

End Class

''' <summary>
''' Describes a procedure created at 2.5.0 whose four signatures match
''' SPModuloStampaPaginaEliminaElementi parameter for parameter, under its own name.
''' </summary>
Public Class StoredProcedure_SPModuloStampaPaginaElimina
    Inherits ElementoDatabaseGenerico

#Region " Creator & Destructor "

    ''' <summary>
    ''' Base constructor first, then kind, name and creation version.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        ' Read back through Me.NomeOggetto by each script member and by the grant.
        MyBase.NomeOggetto_inherited = "SPModuloStampaPaginaElimina"

        MyBase.VersioneDiCreazione_inherited = New Version(2, 5, 0)

    End Sub

#End Region

#Region " Grant "

    ''' <summary>
    ''' Grants EXECUTE to the same three principals as SPModuloStampaPaginaEliminaElementi, in one
    ''' comma-separated statement.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            Dim stringaScript As String

            stringaScript = ""
            stringaScript = stringaScript & "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Each principal is wrapped in its own brackets. The list is joined with ", " so SQL
            ' Server parses three separate grantees.
            stringaScript = stringaScript & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return stringaScript

        End Get
    End Property

#End Region

#Region " 2.5.9 "

    ''' <summary>
    ''' The 2.5.9 signature: int OUTPUT plus two uniqueidentifier inputs.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        Dim stringaScript As String

        stringaScript = ""
        stringaScript = stringaScript & "   @Ritorno [int] OUTPUT,"
        stringaScript = stringaScript & "   @SIDModuloStampa [uniqueidentifier],"
        stringaScript = stringaScript & "   @SIDPagina [uniqueidentifier]"

        stringaScript = stringaScript & " WITH EXECUTE AS OWNER"
        stringaScript = stringaScript & " AS"
        stringaScript = stringaScript & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return stringaScript

    End Function

    ''' <summary>
    ''' Builds the 2.5.9 CREATE statement.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
    End Function

#End Region

#Region " 3.0.0 "

    ''' <summary>
    ''' The 3.0.0 text repeats the 2.5.9 list unchanged.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Dim stringaScript As String

        stringaScript = ""
        stringaScript = stringaScript & "   @Ritorno [int] OUTPUT,"
        stringaScript = stringaScript & "   @SIDModuloStampa [uniqueidentifier],"
        stringaScript = stringaScript & "   @SIDPagina [uniqueidentifier]"

        stringaScript = stringaScript & " WITH EXECUTE AS OWNER"
        stringaScript = stringaScript & " AS"
        stringaScript = stringaScript & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return stringaScript

    End Function

    ''' <summary>
    ''' Builds the 3.0.0 CREATE statement.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
    End Function

#End Region

#Region " 3.0.3 "

    ''' <summary>
    ''' 3.0.3 inserts the nvarchar(4000) OUTPUT second, as in the other page procedures.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String

        Dim stringaScript As String

        stringaScript = ""
        stringaScript = stringaScript & "   @Ritorno [int] OUTPUT,"
        stringaScript = stringaScript & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        stringaScript = stringaScript & "   @SIDModuloStampa [uniqueidentifier],"
        stringaScript = stringaScript & "   @SIDPagina [uniqueidentifier]"

        stringaScript = stringaScript & " WITH EXECUTE AS OWNER"
        stringaScript = stringaScript & " AS"
        stringaScript = stringaScript & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return stringaScript

    End Function

    ''' <summary>
    ''' Builds the 3.0.3 CREATE statement.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_3
    End Function

#End Region

#Region " 3.5.0 "

    ''' <summary>
    ''' 3.5.0 adds the bit and organisation inputs after the two OUTPUT parameters, giving six.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim stringaScript As String

        stringaScript = ""
        stringaScript = stringaScript & "   @Ritorno [int] OUTPUT,"
        stringaScript = stringaScript & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        stringaScript = stringaScript & "   @SwTestaDirittiEsecuzione [bit],"
        stringaScript = stringaScript & "   @SIDOrganizzazione [uniqueidentifier],"
        stringaScript = stringaScript & "   @SIDModuloStampa [uniqueidentifier],"
        stringaScript = stringaScript & "   @SIDPagina [uniqueidentifier]"

        stringaScript = stringaScript & " WITH EXECUTE AS OWNER"
        stringaScript = stringaScript & " AS"
        stringaScript = stringaScript & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return stringaScript

    End Function

    ''' <summary>
    ''' Builds the 3.5.0 CREATE statement.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

End Class

''' <summary>
''' Describes a procedure created at 2.5.0 with overrides for 2.5.9, 3.0.0, 3.0.1, 3.0.3 and 3.5.0.
''' It is the only class here that scripts 3.0.1.
''' </summary>
Public Class StoredProcedure_SPModuloStampaPaginaCreaOModifica
    Inherits ElementoDatabaseGenerico

#Region " Creator & Destructor "

    ''' <summary>
    ''' Same constructor pattern; no deletion version is set.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        ' The name is embedded by all ten script members and by ScriptGrant.
        MyBase.NomeOggetto_inherited = "SPModuloStampaPaginaCreaOModifica"

        MyBase.VersioneDiCreazione_inherited = New Version(2, 5, 0)

    End Sub

#End Region

#Region " Grant "

    ''' <summary>
    ''' EXECUTE goes to SupervisoriLanleRix alone, split from the view-definition grant by vbCr.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            Dim stringaScript As String

            stringaScript = ""
            stringaScript = stringaScript & "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            stringaScript = stringaScript & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return stringaScript

        End Get
    End Property

#End Region

#Region " 2.5.9 "

    ''' <summary>
    ''' In 2.5.9 the page identifier is a single OUTPUT parameter, so it carries both the caller's
    ''' value in and the procedure's value out.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        Dim stringaScript As String

        stringaScript = ""
        stringaScript = stringaScript & "   @Ritorno [int] OUTPUT,"
        stringaScript = stringaScript & "   @SIDModuloStampa [uniqueidentifier],"
        ' A T-SQL OUTPUT parameter is still passed in, so the CLR method sees the caller's value
        ' through the same ByRef argument it writes back to.
        stringaScript = stringaScript & "   @SIDPagina [uniqueidentifier] OUTPUT,"
        stringaScript = stringaScript & "   @DescrizionePagina [nvarchar](4000)"

        stringaScript = stringaScript & " WITH EXECUTE AS OWNER"
        stringaScript = stringaScript & " AS"
        stringaScript = stringaScript & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return stringaScript

    End Function

    ''' <summary>
    ''' Builds the 2.5.9 CREATE statement.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
    End Function

#End Region

#Region " 3.0.0 "

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Dim stringaScript As String

        stringaScript = ""
        stringaScript = stringaScript & "   @Ritorno [int] OUTPUT,"
        stringaScript = stringaScript & "   @SIDModuloStampa [uniqueidentifier],"
        stringaScript = stringaScript & "   @SIDPagina [uniqueidentifier] OUTPUT,"
        stringaScript = stringaScript & "   @DescrizionePagina [nvarchar](4000)"

        stringaScript = stringaScript & " WITH EXECUTE AS OWNER"
        stringaScript = stringaScript & " AS"
        stringaScript = stringaScript & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return stringaScript

    End Function

    ''' <summary>
    ''' Builds the 3.0.0 CREATE statement.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
    End Function

#End Region

#Region " 3.0.1 "

    ''' <summary>
    ''' From 3.0.1 the two-way page identifier is split into an input and a separate OUTPUT, making
    ''' five parameters.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String

        Dim stringaScript As String

        stringaScript = ""
        stringaScript = stringaScript & "   @Ritorno [int] OUTPUT,"
        stringaScript = stringaScript & "   @SIDModuloStampa [uniqueidentifier],"
        ' The input copy comes before the OUTPUT copy. The CLR method must take a by-value Guid
        ' argument followed by a ByRef one.
        stringaScript = stringaScript & "   @I_SIDPagina [uniqueidentifier],"
        stringaScript = stringaScript & "   @O_SIDPagina [uniqueidentifier] OUTPUT,"
        stringaScript = stringaScript & "   @DescrizionePagina [nvarchar](4000)"

        stringaScript = stringaScript & " WITH EXECUTE AS OWNER"
        stringaScript = stringaScript & " AS"
        stringaScript = stringaScript & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return stringaScript

    End Function

    ''' <summary>
    ''' Builds the 3.0.1 CREATE statement.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_1() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_1
    End Function

#End Region

#Region " 3.0.3 "

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String

        Dim stringaScript As String

        stringaScript = ""
        stringaScript = stringaScript & "   @Ritorno [int] OUTPUT,"
        ' As in every 3.0.3 list here, this is the only line added relative to the previous
        ' version.
        stringaScript = stringaScript & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        stringaScript = stringaScript & "   @SIDModuloStampa [uniqueidentifier],"
        stringaScript = stringaScript & "   @I_SIDPagina [uniqueidentifier],"
        stringaScript = stringaScript & "   @O_SIDPagina [uniqueidentifier] OUTPUT,"
        stringaScript = stringaScript & "   @DescrizionePagina [nvarchar](4000)"

        stringaScript = stringaScript & " WITH EXECUTE AS OWNER"
        stringaScript = stringaScript & " AS"
        stringaScript = stringaScript & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return stringaScript

    End Function

    ''' <summary>
    ''' Builds the 3.0.3 CREATE statement.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_3
    End Function

#End Region

#Region " 3.5.0 "

    ''' <summary>
    ''' 3.5.0 adds the bit and organisation inputs after the OUTPUT pair, making eight parameters.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim stringaScript As String

        stringaScript = ""
        stringaScript = stringaScript & "   @Ritorno [int] OUTPUT,"
        stringaScript = stringaScript & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        stringaScript = stringaScript & "   @SwTestaDirittiEsecuzione [bit],"
        stringaScript = stringaScript & "   @SIDOrganizzazione [uniqueidentifier],"
        stringaScript = stringaScript & "   @SIDModuloStampa [uniqueidentifier],"
        ' The split page identifiers keep their relative order after the insertion: input first,
        ' then OUTPUT.
        stringaScript = stringaScript & "   @I_SIDPagina [uniqueidentifier],"
        stringaScript = stringaScript & "   @O_SIDPagina [uniqueidentifier] OUTPUT,"
        stringaScript = stringaScript & "   @DescrizionePagina [nvarchar](4000)"

        stringaScript = stringaScript & " WITH EXECUTE AS OWNER"
        stringaScript = stringaScript & " AS"
        stringaScript = stringaScript & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return stringaScript

    End Function

    ''' <summary>
    ''' Builds the 3.5.0 CREATE statement from the eight-parameter text.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

End Class

#End Region

#End If
