Imports System.Reflection
Imports LanleRix.StoredProcedures

''' <summary>
''' Mends of 011's SP30 and SP35 procedures. The database is a
''' server that fails at once, so only what a call settles before it connects can be seen here.
''' </summary>
Public Class SP30SP35Test

    Private Const SERVER As String = "np:nessuno"

    ' Sharing a ticket on an enterprise service the caller owns runs the share procedure, not the
    ' one that adds a work info to the ticket.
    <Xunit.Fact>
    Public Sub CondivisioneTicketSuServizioEnterpriseMioEsegueLaProceduraDiCondivisione()
        Dim Procedure As New SP35(1)
        GetType(SP35).GetMethod("SPShareATicketOnAnEnterpriseServiceIOwn350", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Procedure,
            New Object() {SERVER, "LanleRix", False, Guid.NewGuid, Guid.NewGuid, CShort(2024), 1, Guid.NewGuid, "Condiviso", False})
        Xunit.Assert.Equal("SPShareATicketOnAnEnterpriseServiceIOwn", ContrattiBacklogChiamateTest.Membro(Procedure, "NomeComando_internal"))
        Xunit.Assert.Equal(True, ContrattiBacklogChiamateTest.Membro(Procedure, "ErroreFunzione_internal"))
    End Sub

End Class
