Imports LanleRix.ModuliComuni

Partial Public Class FormRicercaElementi350

    Inherits System.Windows.Forms.Form

    '+------------+
    '| PROPRIETA' |
    '+------------+

    '-----------------------------
    '--- FINESTRA INIZIALIZZATA --
    '-----------------------------

    'ATTENZIONE---------------------------------------------------------------
    'Nella form che eredita la seguente variabile DEVE essere resa PUBBLICA
    'Nella form che eredita la seguente variabile deve essere presente il codice:
    '
    'Me.SwFinestraInizializzata = False

    '--------------------------------
    '--- MODULO STORED PROCEDURES ---
    '--------------------------------

    'ATTENZIONE---------------------------------------------------------------
    'Nella form che eredita la seguente variabile DEVE essere resa PUBBLICA
    'Nella form che eredita la seguente variabile DEVE essere presente il codice:
    '
    'Me.LogiXSP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

    '----------------------------------
    '--- INIZIALIZZA MODULO COMUNE ----
    '----------------------------------

    'ATTENZIONE---------------------------------------------------------------
    'Nella form che eredita la seguente variabile DEVE essere resa PUBBLICA

    '------------------------------
    'INFORMAZIONI DATABASE LANLERIX --
    '------------------------------

    'ATTENZIONE---------------------------------------------------------------
    'Nelle form che ereditano le seguenti variabili DEVE essere resa PUBBLICA 

    '--------------------------------------------------
    'INFORMAZIONI DI CONFIGURAZIONE LANLERIX --
    '--------------------------------------------------

    'ATTENZIONE---------------------------------------------------------------
    'Nella form che eredita la seguente variabile DEVE essere resa PUBBLICA

    '+------------+
    '| PROCEDURE  |
    '+------------+

    '------------------------------------------
    'INIZIALIZZA LE VARIABILI DELLA MASCHERA --
    '------------------------------------------
    Private Sub InizializzaFinestra(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)

        ' Runs only once per form. Later calls, even with a different server or database, are
        ' ignored, and the values from the first call stay in use.
        If Not Me.SwFinestraInizializzata_internal Then

            ' The flag is set before the helpers are built. If a later step throws, such as the
            ' configuration read, the flag stays True and later calls do not retry. Any field not
            ' yet assigned stays Nothing.
            Me.SwFinestraInizializzata_internal = True

            ' The configuration read below uses these stored fields rather than the parameters, so
            ' they must be assigned before it.
            Me.NomeServer_internal = NomeServer
            Me.NomeDataBase_internal = NomeDatabase

            Me.ConnectionTimeOut_internal = ConnectionTimeOut

            'Modulo ricerca stored procedures
            Me.LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

            'Modulo comune
            Me.ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)

            'Legge configurazione LanleRix
            Me.ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(Me.NomeServer_internal, Me.NomeDataBase_internal)

        End If

    End Sub

End Class
