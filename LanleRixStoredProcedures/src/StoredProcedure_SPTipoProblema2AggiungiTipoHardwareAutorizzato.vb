''' <summary>
''' Second-level procedure for adding an authorised hardware type. Its parameters mirror the
''' second-level removal procedure.
''' </summary>
Public Class StoredProcedure_SPTipoProblema2AggiungiTipoHardwareAutorizzato
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' Version 3.5.0 is recorded as this object's creation version. The name set below is reused in
    ''' EXTERNAL NAME as the CLR method.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        '-------------------------------------------------
        'Impostazione del tipo di oggetto DB
        '-------------------------------------------------
        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        '-------------------------------------------------
        'Impostazione del nome dell'oggetto DB
        '-------------------------------------------------
        Me.NomeOggetto_inherited = "SPTipoProblema2AggiungiTipoHardwareAutorizzato"
        '-------------------------------------------------
        'Impostazione della versione di creazione
        '-------------------------------------------------
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
        '-------------------------------------------------
    End Sub

    '-------------------------------------------------
    ' DEFINIZIONE DELLE PROPRIETA' DELLA CLASSE
    '-------------------------------------------------

    ''' <summary>
    ''' Restituisce lo script di assegnazione dei permessi sulla procedura
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim SQLRit As String
            ' Public users receive only view definition here, and execute goes to the supervisors
            ' alone. The object must already exist.
            SQLRit = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            SQLRit = SQLRit & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return SQLRit
        End Get
    End Property

    '-------------------------------------------------
    ' DEFINIZIONE DEI METODI DELLA CLASSE
    '-------------------------------------------------

    ''' <summary>
    ''' Restituisce la definizione dei parametri della procedura
    ''' per la versione 3.5.0
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Nine parameters, two levels of problem type plus three hardware GUIDs. Order and types
        ' must match the .NET method, and the two OUTPUT parameters map to ByRef arguments.
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoProblema1 [uniqueidentifier]," &
            "   @SIDTipoProblema2 [uniqueidentifier]," &
            "   @SIDTipoHardware [uniqueidentifier]," &
            "   @SIDProduttoreHardware [uniqueidentifier]," &
            "   @SIDModelloHardware [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Restituisce lo script di creazione della procedura
    ''' per la versione 3.5.0
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' Yields " CREATE PROCEDURE [dbo].[SPTipoProblema2AggiungiTipoHardwareAutorizzato]"
        ' followed by the parameter list. There is no existence check, so a second run errors.
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

    '-------------------------------------------------

End Class
