''' <summary>
''' The CLR scalar functions FNTicketObject... of schema 3.5.0 that return one identifier of the
''' object a ticket is open on (its position, support group, contract, type, model, flags). They
''' share the signature of FNTicketObjectFlag3Hardware: the four-part ticket key in, a
''' uniqueidentifier out, bound to the method of the same name in
''' LanleRix.Database.UserDefinedFunctions.
''' </summary>
Public MustInherit Class Function_FNTicketObjectGenerica
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Passes the object name to every script this class builds: the grant targets, the CREATE
    ''' FUNCTION name and the method in the EXTERNAL NAME clause. A subclass's NomeFunzione must
    ''' therefore match a method of that exact name in LanleRix.Database.UserDefinedFunctions, or
    ''' creating the function will fail.
    ''' </summary>
    Protected Sub New(ByVal VersioneSchema As Version, ByVal NomeFunzione As String)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.FUNZIONE
        NomeOggetto_inherited = NomeFunzione
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Returns two GRANT statements joined by vbCr. The same public principal gets view definition
    ''' and execute on each function built from this base, so a change here affects every
    ''' FNTicketObject subclass at once.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Return "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr &
                   "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
        End Get
    End Property

    ''' <summary>
    ''' The parameter list must keep the same order, types and count as the CLR method, because SQL
    ''' Server binds the EXTERNAL NAME method by signature. SQL callers also pass the four key parts
    ''' by position, so reordering them breaks existing calls. The fragments are joined with no
    ''' separators, and each one relies on its own leading spaces.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," &
               "    @SIDTipoChiamata [uniqueidentifier]," &
               "    @AnnoRiferimento [smallint]," &
               "    @NumeroChiamata [int])" &
               " RETURNS [uniqueidentifier] WITH EXECUTE AS OWNER" &
               " AS " &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class

''' <summary>
''' Each subclass only passes its name to the base constructor. The scripts, grants and signature
''' all come from Function_FNTicketObjectGenerica, so a change there changes every function below.
''' </summary>
Public Class Function_FNTicketObjectPositionArea
    Inherits Function_FNTicketObjectGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "FNTicketObjectPositionArea")
    End Sub
End Class

Public Class Function_FNTicketObjectPositionSito
    Inherits Function_FNTicketObjectGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "FNTicketObjectPositionSito")
    End Sub
End Class

Public Class Function_FNTicketObjectPositionBuilding
    Inherits Function_FNTicketObjectGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "FNTicketObjectPositionBuilding")
    End Sub
End Class

Public Class Function_FNTicketObjectPositionPiano
    Inherits Function_FNTicketObjectGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "FNTicketObjectPositionPiano")
    End Sub
End Class

Public Class Function_FNTicketObjectPositionRoom
    Inherits Function_FNTicketObjectGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "FNTicketObjectPositionRoom")
    End Sub
End Class

Public Class Function_FNTicketObjectPositionPostazione
    Inherits Function_FNTicketObjectGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "FNTicketObjectPositionPostazione")
    End Sub
End Class

''' <summary>
''' The numeric suffixes 1 and 2 are part of the names. These classes differ only in the name string
''' passed to the base constructor.
''' </summary>
Public Class Function_FNTicketObjectTipoGruppoSupporto1
    Inherits Function_FNTicketObjectGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "FNTicketObjectTipoGruppoSupporto1")
    End Sub
End Class

Public Class Function_FNTicketObjectTipoGruppoSupporto2
    Inherits Function_FNTicketObjectGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "FNTicketObjectTipoGruppoSupporto2")
    End Sub
End Class

Public Class Function_FNTicketObjectGruppoSupporto
    Inherits Function_FNTicketObjectGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "FNTicketObjectGruppoSupporto")
    End Sub
End Class

Public Class Function_FNTicketObjectFornitoreSupporto
    Inherits Function_FNTicketObjectGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "FNTicketObjectFornitoreSupporto")
    End Sub
End Class

Public Class Function_FNTicketObjectContratto
    Inherits Function_FNTicketObjectGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "FNTicketObjectContratto")
    End Sub
End Class

''' <summary>
''' The accented "à" stays in the name. Brackets let it pass as a SQL identifier, and the CLR method
''' must carry the same character for EXTERNAL NAME to resolve.
''' </summary>
Public Class Function_FNTicketObjectTipoPriorità
    Inherits Function_FNTicketObjectGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "FNTicketObjectTipoPriorità")
    End Sub
End Class

Public Class Function_FNTicketObjectTipoCopertura
    Inherits Function_FNTicketObjectGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "FNTicketObjectTipoCopertura")
    End Sub
End Class

Public Class Function_FNTicketObjectGruppoDiServizi
    Inherits Function_FNTicketObjectGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "FNTicketObjectGruppoDiServizi")
    End Sub
End Class

''' <summary>
''' Only the name string changes, so adding a new function of this shape takes just another subclass
''' like these.
''' </summary>
Public Class Function_FNTicketObjectTipoPostazione
    Inherits Function_FNTicketObjectGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "FNTicketObjectTipoPostazione")
    End Sub
End Class

Public Class Function_FNTicketObjectTipoHardware
    Inherits Function_FNTicketObjectGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "FNTicketObjectTipoHardware")
    End Sub
End Class

Public Class Function_FNTicketObjectProduttoreHardware
    Inherits Function_FNTicketObjectGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "FNTicketObjectProduttoreHardware")
    End Sub
End Class

Public Class Function_FNTicketObjectModelloHardware
    Inherits Function_FNTicketObjectGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "FNTicketObjectModelloHardware")
    End Sub
End Class

Public Class Function_FNTicketObjectFlag1Hardware
    Inherits Function_FNTicketObjectGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "FNTicketObjectFlag1Hardware")
    End Sub
End Class

''' <summary>
''' Like every subclass here, this one has no overrides. Its creation version 3.5.0 and its script
''' come from the base constructor and methods.
''' </summary>
Public Class Function_FNTicketObjectFlag2Hardware
    Inherits Function_FNTicketObjectGenerica
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema, "FNTicketObjectFlag2Hardware")
    End Sub
End Class
