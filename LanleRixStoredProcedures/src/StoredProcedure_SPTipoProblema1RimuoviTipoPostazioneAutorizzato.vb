''' <summary>
''' First-level procedure for removing an authorised workstation type. It has only six parameters.
''' </summary>
Public Class StoredProcedure_SPTipoProblema1RimuoviTipoPostazioneAutorizzato
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' This name is also the method bound through EXTERNAL NAME, so it must match a method in the
    ''' assembly.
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
        Me.NomeOggetto_inherited = "SPTipoProblema1RimuoviTipoPostazioneAutorizzato"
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
            ' A bare vbCr separates the two GRANTs, and both need the procedure already created.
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
        ' Six parameters with no parentheses, which T-SQL accepts. Each fragment starts with
        ' spaces, e.g. "[bit],   @SIDOrganizzazione". A mismatch with the .NET signature makes
        ' CREATE fail.
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoProblema1 [uniqueidentifier]," &
            "   @SIDTipoPostazione [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Restituisce lo script di creazione della procedura
    ''' per la versione 3.5.0
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' Plain CREATE that fails if the name already exists in dbo. The grants must follow it,
        ' not precede it.
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

    '-------------------------------------------------

End Class
