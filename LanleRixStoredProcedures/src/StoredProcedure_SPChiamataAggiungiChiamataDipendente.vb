''' <summary>
''' Produces the SQL Server scripts for a stored procedure implemented by a CLR method and created
''' in schema version 3.5.0. ScriptGrant builds the permission script. ScriptServicePack_3_5_0 puts
''' a CREATE PROCEDURE header in front of the parameter list from ScriptCreazioneParametri_3_5_0,
''' and every script takes its name from NomeOggetto.
''' </summary>
Public Class StoredProcedure_SPChiamataAggiungiChiamataDipendente
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.new(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' This name appears in the header, in both grants and after EXTERNAL NAME, so the CLR
        ' assembly must expose a method with exactly this name.
        Me.NomeOggetto_inherited = "SPChiamataAggiungiChiamataDipendente"

        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' Two GRANTs joined by vbCr: view definition goes to UtentiPublic, and execute goes
            ' only to SupervisoriLanleRix.
            Dim Testo As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Testo = Testo + "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return Testo
        End Get
    End Property


#Region " Versione 3.5.0 "
    ''' <summary>
    ''' Order and SQL types must match the CLR method's signature. The ChiamataPrincipale and
    ''' ChiamataDipendente groups each pass a SIDTipoChiamata, an AnnoRiferimento and a
    ''' NumeroChiamata.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ScriptCreazioneParametri_3_5_0 = _
         "   @Ritorno [int] OUTPUT," & _
         "   @StringaErrore [nvarchar](4000) OUTPUT," & _
         "   @SwTestaDirittiEsecuzione [bit]," & _
         "   @SIDOrganizzazione [uniqueidentifier]," & _
         "   @ChiamataPrincipaleSIDTipoChiamata [uniqueidentifier]," & _
         "   @ChiamataPrincipaleAnnoRiferimento [smallint]," & _
         "   @ChiamataPrincipaleNumeroChiamata [int]," & _
         "   @ChiamataDipendenteSIDTipoChiamata [uniqueidentifier]," & _
         "   @ChiamataDipendenteAnnoRiferimento [smallint]," & _
         "   @ChiamataDipendenteNumeroChiamata [int]," & _
         "   @ChiamataDipendenteSIDSospensione [uniqueidentifier]," & _
         "   @TestoWorkinfo [nvarchar](max)," & _
         "   @SwPublic [bit]" & _
         " WITH EXECUTE AS OWNER" & _
         " AS" & _
         " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function


    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
#End Region
End Class
