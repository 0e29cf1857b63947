Imports System.Reflection
Imports LanleRix.StoredProcedures

''' <summary>
''' 011's SP35 procedures 61 to 181: the mends that a run can show without a database.
''' The server here fails at once, so only what a method decides before it connects is seen.
''' </summary>
Public Class SP35Test

    Private Const SERVER As String = "np:nessuno"

    ' The asynchronous change of a ticket's external support runs the external-support procedure,
    ' not the internal one.
    <Xunit.Fact>
    Public Sub ModificaSupportoEsternoAsincronaEsegueLaProceduraEsterna()
        Dim Procedure As New SP35(1)
        GetType(SP35).GetMethod("SPChiamataModificaSupportoEsterno350_ASYNC", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Procedure,
            New Object() {SERVER, "LanleRix", False, Guid.NewGuid, Guid.NewGuid, CShort(2024), 1, Guid.Empty, Guid.Empty, Guid.Empty, Guid.Empty, "", Date.Today, CByte(0), "", False})
        Xunit.Assert.Equal("SPChiamataModificaSupportoEsterno", ContrattiBacklogChiamateTest.Membro(Procedure, "NomeComando_internal"))
        Xunit.Assert.True(CBool(ContrattiBacklogChiamateTest.Membro(Procedure, "ErroreFunzione_internal")))
    End Sub

End Class
