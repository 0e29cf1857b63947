Public Class Function_FNTipoProblemaAutorizzazionePerUtilizzoSenzaFornitoreEContratto
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' Inizializza un nuovo elemento
    ''' </summary>
    ''' <param name="VersioneSchema">Versione dello schema in cui è stato introdotto l'elemento</param>
    Public Sub New(ByVal VersioneSchema As System.Version)
        ' VersioneSchema goes only to the base constructor; the creation version set below stays
        ' 3.5.0 whatever value arrives here.
        MyBase.New(VersioneSchema)
        ' Marks the element as a function, in step with the CREATE FUNCTION text that
        ' ScriptServicePack_3_5_0 builds.
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        ' Read back through NomeOggetto by every script below, so this text names the dbo object
        ' and the CLR method at once; it must match that method's name exactly.
        Me.NomeOggetto_inherited = "FNTipoProblemaAutorizzazionePerUtilizzoSenzaFornitoreEContratto"
        ' Hard-coded to 3.5.0 to line up with the _3_5_0 suffix of the script overrides; it does
        ' not follow the VersioneSchema argument.
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Rebuilt on every read from NomeOggetto and FunzioniComuni35.UtentiPublic; both GRANTs name
    ''' the function, so they fail if the CREATE FUNCTION script has not yet run.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            '*****************************************
            'Creazione della stringa da restituire
            Dim Script As String

            ' vbCr puts a lone carriage return between the two statements; T-SQL reads it as
            ' whitespace, so both GRANTs can go to the server as one batch.
            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' No separator follows this second GRANT, so any text joined after this property's
            ' value needs its own leading whitespace or line break.
            Script = Script & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            'Restituisco il valore della funziona
            Return Script

        End Get
    End Property

    ''' <summary>
    ''' Returns everything after the function name in the CREATE statement, from the opening
    ''' parenthesis to the EXTERNAL NAME clause. The method named in EXTERNAL NAME is the same
    ''' NomeOggetto used for the dbo function, so the SQL function and the CLR method always share
    ''' one name. Assembly LanleRixDatabase must already be registered in the database for CREATE
    ''' FUNCTION to succeed.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String

        ' SQL Server binds these parameters to the CLR method by position and type, not by name,
        ' so their order and types must match the method in LanleRix.Database.UserDefinedFunctions. A
        ' uniqueidentifier pairs with SqlGuid or Guid, and the bit result pairs with SqlBoolean or
        ' Boolean.
        Script = "   (@SIDOrganizzazione [uniqueidentifier]," &
                        "    @SIDTipoProblema1 [uniqueidentifier]," &
                        "    @SIDTipoProblema2 [uniqueidentifier]," &
                        "    @SIDTipoProblema3 [uniqueidentifier])" &
                        " RETURNS [bit] WITH EXECUTE AS OWNER" &
                        " AS " &
                        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Script
    End Function

#Region " Supporto Modifiche "

    ''' <summary>
    ''' Produces the whole CREATE statement by calling ScriptCreazioneParametri_3_5_0, so a change
    ''' to the parameter list or to the binding shows up here with no edit to this method.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        ' The parameter text opens with spaces and every later fragment starts with one, so tokens
        ' stay apart after concatenation; without them " AS " & " EXTERNAL NAME" would read
        ' ASEXTERNAL NAME. Example result: " CREATE FUNCTION
        ' [dbo].[FNTipoProblemaAutorizzazionePerUtilizzoSenzaFornitoreEContratto]
        ' (@SIDOrganizzazione [uniqueidentifier], ... @SIDTipoProblema3 [uniqueidentifier])
        ' RETURNS [bit] WITH EXECUTE AS OWNER AS  EXTERNAL NAME [LanleRixDatabase]..."
        Script = Script & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function

#End Region

End Class


''' <summary>
''' Same registration pattern as the class above, with an identical four-input signature; only the
''' name, and with it the CLR method bound through EXTERNAL NAME, differs.
''' </summary>
Public Class Function_FNTipoProblemaAutorizzazionePerUtilizzoConFornitoreEContratto
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' Inizializza un nuovo elemento
    ''' </summary>
    ''' <param name="VersioneSchema">Versione dello schema in cui è stato introdotto l'elemento</param>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        ' Differs from the previous function's name by Con against Senza; the two must stay
        ' distinct, because two dbo functions cannot share a name and each binds to its own
        ' method.
        Me.NomeOggetto_inherited = "FNTipoProblemaAutorizzazionePerUtilizzoConFornitoreEContratto"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' EXECUTE is the permission that lets UtentiPublic call a scalar function; VIEW DEFINITION
    ''' only exposes its metadata and does not allow a call.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            '*****************************************
            'Creazione della stringa da restituire
            Dim Script As String

            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            'Restituisco il valore della funziona
            Return Script

        End Get
    End Property

    ''' <summary>
    ''' The bound method must be static and declare exactly four arguments; a parameter added here
    ''' without a matching change in the method makes CREATE FUNCTION fail on a signature mismatch.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String

        Script = "   (@SIDOrganizzazione [uniqueidentifier]," &
                        "    @SIDTipoProblema1 [uniqueidentifier]," &
                        "    @SIDTipoProblema2 [uniqueidentifier]," &
                        "    @SIDTipoProblema3 [uniqueidentifier])" &
                        " RETURNS [bit] WITH EXECUTE AS OWNER" &
                        " AS " &
                        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Script
    End Function

#Region " Supporto Modifiche "

    ''' <summary>
    ''' Example result: " CREATE FUNCTION
    ''' [dbo].[FNTipoProblemaAutorizzazionePerUtilizzoConFornitoreEContratto]" followed by the four
    ''' parameters, ending at EXTERNAL NAME
    ''' [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[FNTipoProblemaAutorizzazionePerUtilizzoConFornitoreEContratto].
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Script = Script & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function

#End Region

End Class


''' <summary>
''' Another four-input variant; its bound method takes the same arguments as the two classes above
''' and is told apart from them only by name.
''' </summary>
Public Class Function_FNTipoProblemaAutorizzazionePerFornitoreEContrattoPredefinitiSuOggetto
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' Inizializza un nuovo elemento
    ''' </summary>
    ''' <param name="VersioneSchema">Versione dello schema in cui è stato introdotto l'elemento</param>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        ' Each class's name is unique among these elements; a copy-pasted duplicate would make the
        ' second CREATE FUNCTION fail because the dbo object already exists.
        Me.NomeOggetto_inherited = "FNTipoProblemaAutorizzazionePerFornitoreEContrattoPredefinitiSuOggetto"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            '*****************************************
            'Creazione della stringa da restituire
            Dim Script As String

            ' Object and principal are wrapped in brackets, so the UtentiPublic value is used as a
            ' delimited identifier and may contain spaces.
            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            'Restituisco il valore della funziona
            Return Script

        End Get
    End Property

    ''' <summary>
    ''' WITH EXECUTE AS OWNER runs the function body in the owner's security context; callers are
    ''' checked only for the EXECUTE granted in ScriptGrant.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String

        Script = "   (@SIDOrganizzazione [uniqueidentifier]," &
                        "    @SIDTipoProblema1 [uniqueidentifier]," &
                        "    @SIDTipoProblema2 [uniqueidentifier]," &
                        "    @SIDTipoProblema3 [uniqueidentifier])" &
                        " RETURNS [bit] WITH EXECUTE AS OWNER" &
                        " AS " &
                        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Script
    End Function

#Region " Supporto Modifiche "

    ''' <summary>
    ''' Runs the header and the parameter text together, so the two pieces must reach the server as
    ''' a single statement, never split into two batches.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Script = Script & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function

#End Region

End Class


''' <summary>
''' Extends the shared four-input prefix with supplier, contract and priority SIDs, which makes
''' seven uniqueidentifier inputs in all.
''' </summary>
Public Class Function_FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' Inizializza un nuovo elemento
    ''' </summary>
    ''' <param name="VersioneSchema">Versione dello schema in cui è stato introdotto l'elemento</param>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        ' The name contains the accented letter à, and the EXTERNAL NAME method must spell it the
        ' same way for the binding to resolve.
        Me.NomeOggetto_inherited = "FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            '*****************************************
            'Creazione della stringa da restituire
            Dim Script As String

            ' Example: "grant view definition on
            ' [dbo].[FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato] to [" then
            ' UtentiPublic, then "]", then a carriage return and the matching grant execute line.
            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            'Restituisco il valore della funziona
            Return Script

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String

        Script = "   (@SIDOrganizzazione [uniqueidentifier]," &
                        "    @SIDTipoProblema1 [uniqueidentifier]," &
                        "    @SIDTipoProblema2 [uniqueidentifier]," &
                        "    @SIDTipoProblema3 [uniqueidentifier]," &
                        "    @SIDFornitore [uniqueidentifier]," &
                        "    @SIDContratto [uniqueidentifier]," &
                        "    @SIDPriorità [uniqueidentifier])" &
                        " RETURNS [bit] WITH EXECUTE AS OWNER" &
                        " AS " &
                        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Script
    End Function

#Region " Supporto Modifiche "

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Script = Script & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function

#End Region

End Class


''' <summary>
''' Same seven-input shape as the priority class, with a coverage SID last; both bound methods
''' therefore have identical signatures and are selected only by name.
''' </summary>
Public Class Function_FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' Inizializza un nuovo elemento
    ''' </summary>
    ''' <param name="VersioneSchema">Versione dello schema in cui è stato introdotto l'elemento</param>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        ' This name, with its Copertura segment, is also the method name looked up in
        ' LanleRix.Database.UserDefinedFunctions.
        Me.NomeOggetto_inherited = "FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            '*****************************************
            'Creazione della stringa da restituire
            Dim Script As String

            ' Both statements target the dbo schema explicitly, matching the [dbo] prefix used in
            ' the CREATE header.
            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            'Restituisco il valore della funziona
            Return Script

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String

        Script = "   (@SIDOrganizzazione [uniqueidentifier]," &
                        "    @SIDTipoProblema1 [uniqueidentifier]," &
                        "    @SIDTipoProblema2 [uniqueidentifier]," &
                        "    @SIDTipoProblema3 [uniqueidentifier]," &
                        "    @SIDFornitore [uniqueidentifier]," &
                        "    @SIDContratto [uniqueidentifier]," &
                        "    @SIDCopertura [uniqueidentifier])" &
                        " RETURNS [bit] WITH EXECUTE AS OWNER" &
                        " AS " &
                        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Script
    End Function

#Region " Supporto Modifiche "

    ''' <summary>
    ''' CREATE FUNCTION fails if the object already exists, so this script only fits a database
    ''' where the function is not yet present.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Script = Script & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function

#End Region

End Class


''' <summary>
''' Supplier and contract inputs without the extra priority or coverage SID: six uniqueidentifiers,
''' one fewer than the two classes above.
''' </summary>
Public Class Function_FNTipoProblemaFornitoreContrattoAutorizzato
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' Inizializza un nuovo elemento
    ''' </summary>
    ''' <param name="VersioneSchema">Versione dello schema in cui è stato introdotto l'elemento</param>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        ' Shares the FNTipoProblemaFornitoreContratto stem with the priority and coverage
        ' functions but has no type segment, so it binds to its own six-argument method.
        Me.NomeOggetto_inherited = "FNTipoProblemaFornitoreContrattoAutorizzato"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            '*****************************************
            'Creazione della stringa da restituire
            Dim Script As String

            ' Same two GRANTs as the other classes; only NomeOggetto changes the output text.
            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            'Restituisco il valore della funziona
            Return Script

        End Get
    End Property

    ''' <summary>
    ''' Six inputs, so the bound method needs six arguments in this order; the supplier SID comes
    ''' fifth and the contract SID sixth.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String

        Script = "   (@SIDOrganizzazione [uniqueidentifier]," &
                        "    @SIDTipoProblema1 [uniqueidentifier]," &
                        "    @SIDTipoProblema2 [uniqueidentifier]," &
                        "    @SIDTipoProblema3 [uniqueidentifier]," &
                        "    @SIDFornitore [uniqueidentifier]," &
                        "    @SIDContratto [uniqueidentifier])" &
                        " RETURNS [bit] WITH EXECUTE AS OWNER" &
                        " AS " &
                        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Script
    End Function

#Region " Supporto Modifiche "

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Script = Script & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function

#End Region

End Class

''' <summary>
''' Adds two support-group type SIDs and one support-group SID after the shared prefix; it has the
''' same signature as the Chiusura support-group class and differs from it only in name.
''' </summary>
Public Class Function_FNTipoProblemaGruppoSupportoAutorizzatoApprovazione
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' Inizializza un nuovo elemento
    ''' </summary>
    ''' <param name="VersioneSchema">Versione dello schema in cui è stato introdotto l'elemento</param>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        ' Ends in Approvazione; its support-group sibling ends in Chiusura, and each name binds to
        ' a different CLR method.
        Me.NomeOggetto_inherited = "FNTipoProblemaGruppoSupportoAutorizzatoApprovazione"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            '*****************************************
            'Creazione della stringa da restituire
            Dim Script As String

            ' The grant targets the function by its dbo name, so renaming the function means both
            ' this text and the CREATE text change together, since both come from NomeOggetto.
            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            'Restituisco il valore della funziona
            Return Script

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String

        ' Seven uniqueidentifiers: the three problem-type SIDs come first, then
        ' @SIDTipoGruppoSupporto1, @SIDTipoGruppoSupporto2 and @SIDGruppoSupporto in that order.
        Script = "   (@SIDOrganizzazione [uniqueidentifier]," &
                        "    @SIDTipoProblema1 [uniqueidentifier]," &
                        "    @SIDTipoProblema2 [uniqueidentifier]," &
                        "    @SIDTipoProblema3 [uniqueidentifier]," &
                        "    @SIDTipoGruppoSupporto1 [uniqueidentifier]," &
                        "    @SIDTipoGruppoSupporto2 [uniqueidentifier]," &
                        "    @SIDGruppoSupporto [uniqueidentifier])" &
                        " RETURNS [bit] WITH EXECUTE AS OWNER" &
                        " AS " &
                        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Script
    End Function

#Region " Supporto Modifiche "

    ''' <summary>
    ''' Builds the CREATE statement the same way as every class here, so only the name and the
    ''' parameter list vary between them.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Script = Script & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function

#End Region

End Class

''' <summary>
''' Five inputs: the shared prefix followed by a single workstation-type SID.
''' </summary>
Public Class Function_FNTipoProblemaTipoPostazioneAutorizzato
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' Inizializza un nuovo elemento
    ''' </summary>
    ''' <param name="VersioneSchema">Versione dello schema in cui è stato introdotto l'elemento</param>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        ' The method in LanleRix.Database.UserDefinedFunctions must carry this exact name and take
        ' five arguments.
        Me.NomeOggetto_inherited = "FNTipoProblemaTipoPostazioneAutorizzato"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            '*****************************************
            'Creazione della stringa da restituire
            Dim Script As String

            ' Uses the same vbCr-separated pair of GRANTs as the other classes.
            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            'Restituisco il valore della funziona
            Return Script

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String

        ' @SIDTipoPostazione is the fifth and last input; its closing parenthesis ends the
        ' parameter list before RETURNS.
        Script = "   (@SIDOrganizzazione [uniqueidentifier]," &
                        "    @SIDTipoProblema1 [uniqueidentifier]," &
                        "    @SIDTipoProblema2 [uniqueidentifier]," &
                        "    @SIDTipoProblema3 [uniqueidentifier]," &
                        "    @SIDTipoPostazione [uniqueidentifier])" &
                        " RETURNS [bit] WITH EXECUTE AS OWNER" &
                        " AS " &
                        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Script
    End Function

#Region " Supporto Modifiche "

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Script = Script & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function

#End Region

End Class
''' <summary>
''' The only class here with a non-uniqueidentifier input: a tinyint sits between the problem-type
''' SIDs and the object SID.
''' </summary>
Public Class Function_FNTipoProblemaTipoOggettoAutorizzato
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' Inizializza un nuovo elemento
    ''' </summary>
    ''' <param name="VersioneSchema">Versione dello schema in cui è stato introdotto l'elemento</param>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        ' TipoOggetto.FUNZIONE classifies this element itself; it is unrelated to the @TipoOggetto
        ' call argument declared in the parameter text.
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNTipoProblemaTipoOggettoAutorizzato"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            '*****************************************
            'Creazione della stringa da restituire
            Dim Script As String

            ' Grants on this function follow the same pattern as the others even though its
            ' signature differs.
            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            'Restituisco il valore della funziona
            Return Script

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String

        ' tinyint pairs with SqlByte or Byte and holds 0 to 255; the fifth CLR argument must be a
        ' byte type, and a T-SQL caller passing 300 gets a conversion error before the method
        ' runs.
        Script = "   (@SIDOrganizzazione [uniqueidentifier]," &
                        "    @SIDTipoProblema1 [uniqueidentifier]," &
                        "    @SIDTipoProblema2 [uniqueidentifier]," &
                        "    @SIDTipoProblema3 [uniqueidentifier]," &
                        "    @TipoOggetto [tinyint]," &
                        "    @SIDOggetto [uniqueidentifier])" &
                        " RETURNS [bit] WITH EXECUTE AS OWNER" &
                        " AS " &
                        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Script
    End Function

#Region " Supporto Modifiche "

    ''' <summary>
    ''' Joins the header and the six-input list that mixes uniqueidentifier and tinyint into one
    ''' CREATE FUNCTION statement.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Script = Script & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function

#End Region

End Class

''' <summary>
''' Four-input variant like the first classes; only its name, ending in OggettiHardware, tells it
''' apart.
''' </summary>
Public Class Function_FNTipoProblemaAutorizzazionePerOggettiHardware
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' Inizializza un nuovo elemento
    ''' </summary>
    ''' <param name="VersioneSchema">Versione dello schema in cui è stato introdotto l'elemento</param>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        ' This name sets both the dbo object name and the method looked up in the CLR class.
        Me.NomeOggetto_inherited = "FNTipoProblemaAutorizzazionePerOggettiHardware"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            '*****************************************
            'Creazione della stringa da restituire
            Dim Script As String

            ' The first GRANT lets UtentiPublic read the function's definition; the next line
            ' allows calling it.
            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            'Restituisco il valore della funziona
            Return Script

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String

        ' Identical to the four-input lists above; the bound method returns a bit result and
        ' receives no argument beyond the organisation and problem-type SIDs.
        Script = "   (@SIDOrganizzazione [uniqueidentifier]," &
                        "    @SIDTipoProblema1 [uniqueidentifier]," &
                        "    @SIDTipoProblema2 [uniqueidentifier]," &
                        "    @SIDTipoProblema3 [uniqueidentifier])" &
                        " RETURNS [bit] WITH EXECUTE AS OWNER" &
                        " AS " &
                        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Script
    End Function

#Region " Supporto Modifiche "

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Script = Script & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function

#End Region

End Class



''' <summary>
''' Adds three solution-type SIDs after the shared prefix; it has the same signature as the Chiusura
''' solution class that follows.
''' </summary>
Public Class Function_FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' Inizializza un nuovo elemento
    ''' </summary>
    ''' <param name="VersioneSchema">Versione dello schema in cui è stato introdotto l'elemento</param>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        ' Ends in Disapprovazione; the next class ends in Chiusura, and the two bind to different
        ' methods despite identical parameters.
        Me.NomeOggetto_inherited = "FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            '*****************************************
            'Creazione della stringa da restituire
            Dim Script As String

            ' Same GRANT pair as elsewhere, built from this class's name.
            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            'Restituisco il valore della funziona
            Return Script

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String

        ' Seven uniqueidentifiers in the order organisation, problem types 1-3, solution types
        ' 1-3; swapping two solution lines would go unnoticed by the signature check.
        Script = "   (@SIDOrganizzazione [uniqueidentifier]," &
                        "    @SIDTipoProblema1 [uniqueidentifier]," &
                        "    @SIDTipoProblema2 [uniqueidentifier]," &
                        "    @SIDTipoProblema3 [uniqueidentifier]," &
                        "    @SIDTipoSoluzione1 [uniqueidentifier]," &
                        "    @SIDTipoSoluzione2 [uniqueidentifier]," &
                        "    @SIDTipoSoluzione3 [uniqueidentifier])" &
                        " RETURNS [bit] WITH EXECUTE AS OWNER" &
                        " AS " &
                        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Script
    End Function

#Region " Supporto Modifiche "

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Script = Script & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function

#End Region

End Class

''' <summary>
''' Mirrors the Disapprovazione class input for input; only the name and bound method differ.
''' </summary>
Public Class Function_FNTipoProblemaTipoSoluzioneAutorizzatoChiusura
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' Inizializza un nuovo elemento
    ''' </summary>
    ''' <param name="VersioneSchema">Versione dello schema in cui è stato introdotto l'elemento</param>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        ' Must match a distinct CLR method; pointing two classes at the same name would make the
        ' second CREATE collide with the first.
        Me.NomeOggetto_inherited = "FNTipoProblemaTipoSoluzioneAutorizzatoChiusura"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            '*****************************************
            'Creazione della stringa da restituire
            Dim Script As String

            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            'Restituisco il valore della funziona
            Return Script

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String

        ' Parameter order must stay the same as in the bound method, which receives seven
        ' uniqueidentifier arguments.
        Script = "   (@SIDOrganizzazione [uniqueidentifier]," &
                        "    @SIDTipoProblema1 [uniqueidentifier]," &
                        "    @SIDTipoProblema2 [uniqueidentifier]," &
                        "    @SIDTipoProblema3 [uniqueidentifier]," &
                        "    @SIDTipoSoluzione1 [uniqueidentifier]," &
                        "    @SIDTipoSoluzione2 [uniqueidentifier]," &
                        "    @SIDTipoSoluzione3 [uniqueidentifier])" &
                        " RETURNS [bit] WITH EXECUTE AS OWNER" &
                        " AS " &
                        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Script
    End Function

#Region " Supporto Modifiche "

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Script = Script & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function

#End Region

End Class

''' <summary>
''' Five inputs: the shared prefix plus a suspension SID.
''' </summary>
Public Class Function_FNTipoProblemaTipoSospensioneAutorizzato
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' Inizializza un nuovo elemento
    ''' </summary>
    ''' <param name="VersioneSchema">Versione dello schema in cui è stato introdotto l'elemento</param>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        ' Bound through EXTERNAL NAME to the method of the same name.
        Me.NomeOggetto_inherited = "FNTipoProblemaTipoSospensioneAutorizzato"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            '*****************************************
            'Creazione della stringa da restituire
            Dim Script As String

            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            'Restituisco il valore della funziona
            Return Script

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String

        ' @SIDSospensione is the fifth argument; the CLR method must declare it last.
        Script = "   (@SIDOrganizzazione [uniqueidentifier]," &
                        "    @SIDTipoProblema1 [uniqueidentifier]," &
                        "    @SIDTipoProblema2 [uniqueidentifier]," &
                        "    @SIDTipoProblema3 [uniqueidentifier]," &
                        "    @SIDSospensione [uniqueidentifier])" &
                        " RETURNS [bit] WITH EXECUTE AS OWNER" &
                        " AS " &
                        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Script
    End Function

#Region " Supporto Modifiche "

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Script = Script & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function

#End Region

End Class

''' <summary>
''' First of three operator variants that all take the same four inputs and differ only in their
''' final word.
''' </summary>
Public Class Function_FNTipoProblemaOperatoreAutorizzatoChiusura
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' Inizializza un nuovo elemento
    ''' </summary>
    ''' <param name="VersioneSchema">Versione dello schema in cui è stato introdotto l'elemento</param>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        ' Ends in Chiusura; the next two operator classes end in Approvazione and Assegnazione.
        Me.NomeOggetto_inherited = "FNTipoProblemaOperatoreAutorizzatoChiusura"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            '*****************************************
            'Creazione della stringa da restituire
            Dim Script As String

            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            'Restituisco il valore della funziona
            Return Script

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String

        ' Four uniqueidentifiers with no operator SID, so the operator being checked is not passed
        ' in by the caller.
        Script = "   (@SIDOrganizzazione [uniqueidentifier]," &
                        "    @SIDTipoProblema1 [uniqueidentifier]," &
                        "    @SIDTipoProblema2 [uniqueidentifier]," &
                        "    @SIDTipoProblema3 [uniqueidentifier])" &
                        " RETURNS [bit] WITH EXECUTE AS OWNER" &
                        " AS " &
                        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Script
    End Function

#Region " Supporto Modifiche "

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Script = Script & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function

#End Region

End Class

''' <summary>
''' Operator variant ending in Approvazione, with the same four-input signature as the Chiusura and
''' Assegnazione versions.
''' </summary>
Public Class Function_FNTipoProblemaOperatoreAutorizzatoApprovazione
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' Inizializza un nuovo elemento
    ''' </summary>
    ''' <param name="VersioneSchema">Versione dello schema in cui è stato introdotto l'elemento</param>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        ' Selects the CLR method FNTipoProblemaOperatoreAutorizzatoApprovazione through
        ' NomeOggetto.
        Me.NomeOggetto_inherited = "FNTipoProblemaOperatoreAutorizzatoApprovazione"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            '*****************************************
            'Creazione della stringa da restituire
            Dim Script As String

            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            'Restituisco il valore della funziona
            Return Script

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String

        ' Same four inputs and bit result as the other operator variants.
        Script = "   (@SIDOrganizzazione [uniqueidentifier]," &
                        "    @SIDTipoProblema1 [uniqueidentifier]," &
                        "    @SIDTipoProblema2 [uniqueidentifier]," &
                        "    @SIDTipoProblema3 [uniqueidentifier])" &
                        " RETURNS [bit] WITH EXECUTE AS OWNER" &
                        " AS " &
                        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Script
    End Function

#Region " Supporto Modifiche "

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Script = Script & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function

#End Region

End Class

''' <summary>
''' Operator variant ending in Assegnazione; same inputs, its own bound method.
''' </summary>
Public Class Function_FNTipoProblemaOperatoreAutorizzatoAssegnazione
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' Inizializza un nuovo elemento
    ''' </summary>
    ''' <param name="VersioneSchema">Versione dello schema in cui è stato introdotto l'elemento</param>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        ' Distinct name, so CREATE does not collide with the other two operator functions.
        Me.NomeOggetto_inherited = "FNTipoProblemaOperatoreAutorizzatoAssegnazione"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            '*****************************************
            'Creazione della stringa da restituire
            Dim Script As String

            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            'Restituisco il valore della funziona
            Return Script

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String

        ' Four uniqueidentifier inputs; the bound method returns a bit flag for them.
        Script = "   (@SIDOrganizzazione [uniqueidentifier]," &
                        "    @SIDTipoProblema1 [uniqueidentifier]," &
                        "    @SIDTipoProblema2 [uniqueidentifier]," &
                        "    @SIDTipoProblema3 [uniqueidentifier])" &
                        " RETURNS [bit] WITH EXECUTE AS OWNER" &
                        " AS " &
                        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Script
    End Function

#Region " Supporto Modifiche "

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Script = Script & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function

#End Region

End Class

''' <summary>
''' Support-group variant ending in Chiusura, with the same seven inputs as the Approvazione
''' support-group class.
''' </summary>
Public Class Function_FNTipoProblemaGruppoSupportoAutorizzatoChiusura
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' Inizializza un nuovo elemento
    ''' </summary>
    ''' <param name="VersioneSchema">Versione dello schema in cui è stato introdotto l'elemento</param>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        ' This name must differ from its Approvazione sibling's name, since both share one
        ' parameter list.
        Me.NomeOggetto_inherited = "FNTipoProblemaGruppoSupportoAutorizzatoChiusura"
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            '*****************************************
            'Creazione della stringa da restituire
            Dim Script As String

            ' Built like every other grant script; an empty UtentiPublic would produce an empty
            ' bracketed principal that the server rejects.
            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            'Restituisco il valore della funziona
            Return Script

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Script As String

        ' Same seven-input order as the Approvazione support-group list: problem types, then the
        ' two support-group type SIDs, then the support-group SID.
        Script = "   (@SIDOrganizzazione [uniqueidentifier]," &
                        "    @SIDTipoProblema1 [uniqueidentifier]," &
                        "    @SIDTipoProblema2 [uniqueidentifier]," &
                        "    @SIDTipoProblema3 [uniqueidentifier]," &
                        "    @SIDTipoGruppoSupporto1 [uniqueidentifier]," &
                        "    @SIDTipoGruppoSupporto2 [uniqueidentifier]," &
                        "    @SIDGruppoSupporto [uniqueidentifier])" &
                        " RETURNS [bit] WITH EXECUTE AS OWNER" &
                        " AS " &
                        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

        Return Script
    End Function

#Region " Supporto Modifiche "

    ''' <summary>
    ''' Produces the CREATE FUNCTION for the last support-group variant, with the header and the
    ''' parameter text joined in one string.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Script As String

        Script = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]"
        Script = Script & ScriptCreazioneParametri_3_5_0()

        Return Script
    End Function

#End Region

End Class
