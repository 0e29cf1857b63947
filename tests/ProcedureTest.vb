Imports System.Reflection
Imports LanleRix.StoredProcedures

''' <summary>
''' 011's version dispatch (SP.HardwareCreaOModifica, SP.Postazione, SP.ChiamataWorkinfoEGuid,
''' SP.ServiziEnterprise, SP.OrganizzazioneConfiguraMail): on a database of a version the old
''' dispatch let through without calling a procedure, the call now reaches one and reports what
''' happened, or reports a procedure that version dropped as not available. The database here is
''' a server that fails at once, so the procedure reports an error.
''' </summary>
Public Class ProcedureTest

    Private Const SERVER As String = "np:nessuno"

    ''' <summary>Procedures of an instance that has already read the given database version.</summary>
    Private Shared Function Procedure(Versione As Version) As SP
        Dim Oggetto As New SP(1)
        GetType(SP).GetField("VersioneRidottaDataBase_internal", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Oggetto, Versione)
        Return Oggetto
    End Function

    ' A child ticket created on a 3.5 database is not reported as created.
    <Xunit.Fact>
    Public Sub ChiamataFigliaSu350RiportaLEsito()
        Dim Oggetto = Procedure(New Version(3, 5, 0))
        Oggetto.SPChiamataFigliaCrea(SERVER, "LanleRix", Guid.NewGuid, 0, 0, 2024, 1, Guid.Empty, "", Guid.NewGuid, "", "", "",
                                     Guid.Empty, "", Guid.Empty, "", Guid.Empty, "", Guid.Empty, "", Guid.Empty, Guid.Empty, Guid.Empty, Guid.Empty)
        Xunit.Assert.True(Oggetto.ErroreProcedura)
    End Sub

    ' Deleting a hardware object's change log on a 3.5 database passes on the procedure's error.
    <Xunit.Fact>
    Public Sub LogModificheHardwareSu350RiportaLErrore()
        Dim Oggetto = Procedure(New Version(3, 5, 0))
        Oggetto.SPHardwareLogModificheElimina_ASYNC(SERVER, "LanleRix", False, Guid.NewGuid, Guid.NewGuid)
        Xunit.Assert.True(Oggetto.ErroreProcedura)
    End Sub

    ' Saving a workstation on a database newer than 3.5.1 runs the latest procedure.
    <Xunit.Fact>
    Public Sub PostazioneSuVersioneOltre351RiportaLEsito()
        Dim Oggetto = Procedure(New Version(3, 5, 2))
        Oggetto.SPPostazioneCreaOModifica(SERVER, "LanleRix", False, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Guid.NewGuid,
                                          False, False, Guid.Empty, "", "", "PC01", "", False, "", Nothing, "", "", "", "", "", "", "", "", "",
                                          Guid.Empty, Guid.Empty, Guid.Empty, True, False, Guid.Empty, Guid.Empty, Guid.Empty, Guid.Empty, Guid.Empty,
                                          Guid.Empty, Guid.Empty, Guid.Empty, Guid.Empty, "", Guid.Empty, "", Guid.Empty, "", "", Date.Today, New XElement("CustomValues"))
        Xunit.Assert.True(Oggetto.ErroreProcedura)
    End Sub

    ' Creating or deleting a WorkInfo type on a 3.5 database, which no longer has its procedures,
    ' is not reported as done.
    <Xunit.Fact>
    Public Sub TipoWorkInfoSu350RiportaLErrore()
        Dim Crea = Procedure(New Version(3, 5, 0))
        Crea.SPTipoWorkInfoCreaOModifica(SERVER, "LanleRix", Guid.NewGuid, Guid.Empty, "Tipo")
        Xunit.Assert.True(Crea.ErroreProcedura)
        Dim Elimina = Procedure(New Version(3, 5, 0))
        Elimina.SPTipoWorkInfoElimina(SERVER, "LanleRix", Guid.NewGuid, Guid.NewGuid)
        Xunit.Assert.True(Elimina.ErroreProcedura)
    End Sub

    ' An organisation's mail, reference-year and print-template settings saved on a 3.5 database,
    ' which no longer has their procedures, are not reported as saved.
    <Xunit.Fact>
    Public Sub ImpostazioniOrganizzazioneSu350RiportanoLErrore()
        For Each Nome In {"SPOrganizzazioneConfiguraMail", "SPOrganizzazioneModificaAnnoRiferimentoManuale", "SPOrganizzazioneModificaAutomatismoAnnoRiferimento",
                          "SPOrganizzazioneModuloStampaChiamateModifica", "SPOrganizzazioneModuloStampaHardwareModifica"}
            Dim Oggetto = Procedure(New Version(3, 5, 0))
            Dim Metodo = GetType(SP).GetMethod(Nome)
            ' Each argument is its type's empty value: "" for text, False, 0 or the empty Guid.
            Metodo.Invoke(Oggetto, Metodo.GetParameters.Select(Function(A) If(A.ParameterType Is GetType(String), "", Activator.CreateInstance(A.ParameterType))).ToArray)
            Xunit.Assert.True(Oggetto.ErroreProcedura, Nome)
        Next
    End Sub

End Class
