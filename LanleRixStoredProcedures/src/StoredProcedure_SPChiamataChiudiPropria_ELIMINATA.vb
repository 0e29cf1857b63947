''' <summary>
''' Keeps the script history of a CLR-backed stored procedure that dates from schema version 2.5.0
''' and is marked as removed at 3.5.0. Versions 2.5.9, 3.0.0 and 3.0.1 each have a pair in which
''' ScriptServicePack_X puts the CREATE PROCEDURE header in front of ScriptCreazioneParametri_X. All
''' versions share one ScriptGrant.
''' </summary>
Public Class StoredProcedure_SPChiamataChiudiPropria_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.new(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' The database object and its CLR method are named SPChiamataChiudiPropria, without the
        ' _ELIMINATA suffix of the class name, so scripts and grants use that shorter name.
        Me.NomeOggetto_inherited = "SPChiamataChiudiPropria"

        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
        Me.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' Execute as well as view definition is granted to UtentiPublic.
            Dim Testo As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Testo = Testo + "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return Testo
        End Get
    End Property


#Region " Versione 2.5.9 "
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' @AnnoRiferimento and @NumeroChiamata are marked OUTPUT, so the same two parameters carry
        ' values both into and out of the procedure.
        ScriptCreazioneParametri_2_5_9 = _
         "   @Ritorno [int] OUTPUT," & _
         "   @StringaErrore [nvarchar](4000) OUTPUT," & _
         "   @SIDOrganizzazione [uniqueidentifier]," & _
         "   @AnnoRiferimento [smallint] OUTPUT," & _
         "   @NumeroChiamata [int] OUTPUT," & _
         "   @SIDRiparazione [uniqueidentifier]," & _
         "   @NoteRiparazione [nvarchar](MAX)" & _
         " WITH EXECUTE AS OWNER" & _
         " AS" & _
         " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function
#End Region

#Region " Versione 3.0.0 "
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        ' Identical to the 2.5.9 list, although each version keeps its own copy.
        ScriptCreazioneParametri_3_0_0 = _
         "   @Ritorno [int] OUTPUT," & _
         "   @StringaErrore [nvarchar](4000) OUTPUT," & _
         "   @SIDOrganizzazione [uniqueidentifier]," & _
         "   @AnnoRiferimento [smallint] OUTPUT," & _
         "   @NumeroChiamata [int] OUTPUT," & _
         "   @SIDRiparazione [uniqueidentifier]," & _
         "   @NoteRiparazione [nvarchar](MAX)" & _
         " WITH EXECUTE AS OWNER" & _
         " AS" & _
         " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function
#End Region

#Region " Versione 3.0.1 "
    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
        ' From 3.0.1 the in-and-out pair is split: @I_AnnoRiferimento and @I_NumeroChiamata are
        ' inputs only, while @O_AnnoRiferimento and @O_NumeroChiamata are OUTPUT. This gives nine
        ' parameters, and the CLR signature changes with them.
        ScriptCreazioneParametri_3_0_1 = _
         "   @Ritorno [int] OUTPUT," & _
         "   @StringaErrore [nvarchar](4000) OUTPUT," & _
         "   @SIDOrganizzazione [uniqueidentifier]," & _
         "   @I_AnnoRiferimento [smallint]," & _
         "   @I_NumeroChiamata [int]," & _
         "   @O_AnnoRiferimento [smallint] OUTPUT," & _
         "   @O_NumeroChiamata [int] OUTPUT," & _
         "   @SIDRiparazione [uniqueidentifier]," & _
         "   @NoteRiparazione [nvarchar](MAX)" & _
         " WITH EXECUTE AS OWNER" & _
         " AS" & _
         " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_1() As String
        ' Builds " CREATE PROCEDURE [dbo].[SPChiamataChiudiPropria]   @Ritorno [int] OUTPUT, ..."
        ' from the 3.0.1 list.
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_1()
    End Function
#End Region

End Class
