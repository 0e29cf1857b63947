''' <summary>
''' Describes SPBrariDexLogAggiungiLinea, which exists from 2.5.0 and is removed at 3.5.0.
''' </summary>
Public Class StoredProcedure_SPBrariDexLogAggiungiLinea_ELIMINATA
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The script members below embed Me.NomeOggetto in the CREATE header, the grant target and the
    ''' EXTERNAL NAME method, so the procedure, its grants and the CLR entry point always share one
    ''' name.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        'Descrizione
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPBrariDexLogAggiungiLinea"
        Me.VersioneDiCreazione_inherited = New Version("2.5.0")
        ' Version splits the string into Major 3, Minor 5, Build 0 and compares component by
        ' component, so 3.0.1 is lower than 3.5.0 and 3.10.0 would be higher.
        Me.VersioneDiEliminazione_inherited = New Version("3.5.0")
    End Sub

    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            'Creo lo script per ridare la GRANT
            Dim RitornoFunzione As String = ""

            ' UtentiPublic receives only view definition, which lets it read the procedure's
            ' definition but not run it; here the line reads grant view definition on
            ' [dbo].[SPBrariDexLogAggiungiLinea] to [...] and then a Cr.
            RitornoFunzione &= "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & ControlChars.Cr

            ' Execute goes only to ConnettoriLanleRix. The two lines are separated by a Cr alone.
            RitornoFunzione &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & ConnettoriLanleRix & "]"

            Return RitornoFunzione
        End Get
    End Property

    '---------------------------------------------------------------------------------------------------------------------------
#Region "Versione 2.5.9"
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim SQL_RITORNO As String

        ' Each fragment starts with three spaces and every parameter but the last ends with a
        ' comma, so the pieces join on one line; a new parameter needs a comma on the one before
        ' it. EXTERNAL NAME points at assembly LanleRixDatabase, class
        ' LanleRix.Database.StoredProcedures and the method with the procedure's name, and SQL
        ' Server requires that method's signature to match these nine parameters in type and
        ' order.
        SQL_RITORNO = "   @Ritorno [int] OUTPUT," &
                     "   @StringaErrore [nvarchar](4000) OUTPUT," &
                     "   @NomeServerConnettore [nvarchar](4000)," &
                     "   @NomeServizioNT [nvarchar](4000)," &
                     "   @Indent [tinyint]," &
                     "   @CodiceRiga [tinyint]," &
                     "   @RigaLog [nvarchar](4000)," &
                     "   @TipoOggetto [tinyint]," &
                     "   @NomeOggetto [nvarchar](4000)" &
                     " WITH EXECUTE AS OWNER" &
                     " AS" &
                     " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return SQL_RITORNO
    End Function
    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function ScriptServicePack_2_5_9() As String

        'Creo la stringa da mettere nello script di aggiornamento
        Dim RitornoFunzione As String = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9()

        Return RitornoFunzione
    End Function
#End Region
    '---------------------------------------------------------------------------------------------------------------------------
#Region "Versione 3.0.0"
    ''' <summary>
    ''' Same nine parameters, types and binding as the 2.5.9 list, but a separate string, so an edit
    ''' to one does not reach the other.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim SQL_RITORNO As String

        ' @Indent, @CodiceRiga and @TipoOggetto are tinyint and take only 0 to 255, so a caller
        ' passing 300 fails conversion before the CLR method runs.
        SQL_RITORNO = "   @Ritorno [int] OUTPUT," &
                     "   @StringaErrore [nvarchar](4000) OUTPUT," &
                     "   @NomeServerConnettore [nvarchar](4000)," &
                     "   @NomeServizioNT [nvarchar](4000)," &
                     "   @Indent [tinyint]," &
                     "   @CodiceRiga [tinyint]," &
                     "   @RigaLog [nvarchar](4000)," &
                     "   @TipoOggetto [tinyint]," &
                     "   @NomeOggetto [nvarchar](4000)" &
                     " WITH EXECUTE AS OWNER" &
                     " AS" &
                     " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return SQL_RITORNO
    End Function
    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function ScriptServicePack_3_0_0() As String

        'Creo la stringa da mettere nello script di aggiornamento
        Dim RitornoFunzione As String = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0()

        Return RitornoFunzione
    End Function
#End Region

End Class
