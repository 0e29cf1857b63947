' Sets up the search form's data access once per instance: it stores the server, database and
' timeout, builds the stored-procedure and common-module helpers with that timeout, then loads the
' configuration through the stored-procedure helper.
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.Forms
Imports LanleRix.DBM
Imports LanleRixCon.MetodiRemoti

Partial Public Class FormRicercaElementi351
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set on the first call to InizializzaFinestra; later calls find it True and leave every field
    ''' as it was.
    ''' </summary>
    Private SwFinestraInizializzata As Boolean
    Private LogiXSP As SP
    Private ModuliComuni As ModuliComuni.ModuliComuni
    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short
    ''' <summary>
    ''' Filled last, from the server and database names stored just before, so it reflects the first
    ''' call's arguments.
    ''' </summary>
    Private ConfigurazioneLanleRix As ConfigurazioneLanleRix

#Region " Inizializzazione Form e Variabili "
    'Versione
    'Versione 3.0.4 (marzo-luglio 2006) [.NET]
    'Versione 3.5.0/3.5.10.0 (luglio 2006) [funzioni di ricerca in linea]

    Private Sub InizializzaFinestra(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If Me.SwFinestraInizializzata = False Then
            Me.SwFinestraInizializzata = True

            Me.NomeServer = NomeServer
            Me.NomeDataBase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut

            'Accesso alle Stored Procedure
            Me.LogiXSP = New SP(ConnectionTimeOut)

            'Accesso alle funzioni comuni
            Me.ModuliComuni = New ModuliComuni.ModuliComuni(ConnectionTimeOut)

            'Lettura della configurazione
            Me.ConfigurazioneLanleRix = Me.LogiXSP.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(Me.NomeServer, Me.NomeDataBase)
        End If
    End Sub
#End Region

End Class
