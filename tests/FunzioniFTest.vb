Imports System.Data.SqlTypes
Imports LanleRix.Database
Imports Xunit

''' <summary>
''' 014's user-defined functions (group F). Most of their
''' faults need a SQL Server (context connection); only the pure ones are run here.
''' </summary>
Public Class FunzioniFTest

    ''' <summary>
    ''' Error code -127 is named like every other code: its CodiciErrore member name, with the
    ''' ERRORE_127 prefix.
    ''' </summary>
    <Fact>
    Public Sub FNErrorDebug_Errore127DaIlNomeDelMembro()
        Assert.Equal("ERRORE_127_La_data_corrente_è_precedente_a_quella_dell_ultima_modifica_del_ticket", UserDefinedFunctions.FNErrorDebug(New SqlInt32(-127)).Value)
    End Sub

End Class
