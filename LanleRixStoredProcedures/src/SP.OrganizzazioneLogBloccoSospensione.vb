' Dispatches each public operation to one of the versioned helper classes SP25, SP30 or SP35,
' chosen by the schema version of the target database. Every method follows the same path. On
' first use it reads the full version through VersioneCompletaDatabase and caches it with a copy
' trimmed to Major.Minor.Build. It then compares the trimmed copy with fixed bounds, builds a
' fresh helper with ConnectionTimeOut_internal, calls the matching numbered procedure and copies
' the helper's error flag, description and number back through ImpostaValoriDiErrore. The two
' version fields are shared by all these methods and nothing here clears them, so the first call
' to fill them fixes the routing for every later call on the instance, whatever server and
' database names it passes. Two methods skip the comparison and always use SP35.
Partial Public Class SP

    ''' <summary>
    ''' Routes by schema version. 3.0.0 to 3.0.2 use the 300 procedure. Anything else below 3.5.0,
    ''' including versions below 3.0.0, uses the 303 one. 3.5.0 or later uses the 350 one.
    ''' SwTestaDirittiEsecuzione reaches only the 350 procedure; older branches ignore it.
    ''' </summary>
    Public Sub SPFlag2HardwareElimina(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag2Hardware As Guid)

        ' The lookup runs only while the cache is empty. If VersioneCompletaDatabase throws,
        ' nothing is stored and the next call tries again. If it returns Nothing, reading Major
        ' throws and the cache stays empty as well.
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Both caches are written here, the full version first. If the constructor on the next
            ' line throws, the full value stays stored while the trimmed one is still Nothing. The
            ' emptiness test above then still sees an empty cache, so the next call on this
            ' instance queries the database again.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Every test below reads this local rather than the field, so the branch choice rests on
        ' one value for the whole call.
        Dim VersioneDataBase As Version = VersioneRidottaDataBase_internal

        ' Inclusive range. With Revision gone, only 3.0.0, 3.0.1 and 3.0.2 match.
        If VersioneDataBase >= New Version(3, 0, 0) AndAlso VersioneDataBase <= New Version(3, 0, 2) Then
            ' A fresh helper is built for each call and given the current
            ' ConnectionTimeOut_internal, so a timeout changed between calls takes effect on the
            ' next one. No helper outlives its branch.
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ' Server and database names pass through unchanged. If this call throws, the
            ' ImpostaValoriDiErrore line after it never runs, so the instance keeps the error
            ' values the previous call left and the exception goes to the caller.
            ProcedureSP30.SPFlag2HardwareElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag2Hardware)
            ' The helper goes out of scope at the end of the branch, so its error state is copied
            ' out here. Every branch ends this way, so the recorded error always belongs to the
            ' procedure just run.
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        ElseIf VersioneDataBase < New Version(3, 5, 0) Then
            ' Reached by 3.0.3 up to 3.4.x and also by anything below 3.0.0, because those already
            ' failed the first test. Example: 2.9.0 fails >= 3.0.0 above, then satisfies < 3.5.0,
            ' so it runs the 303 procedure.
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ' Same two identifiers as the 300 call; only the helper method differs.
            ProcedureSP30.SPFlag2HardwareElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag2Hardware)
            ' The SP30 error number goes through CInt before it is passed on, whereas the SP35
            ' branch hands its number over without conversion.
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        Else
            ' There is no upper bound here: 3.5.0, 3.9.0 or a later major version such as 4.0.0
            ' all end up in this branch.
            Dim ProcedureSP35 As New SP35(ConnectionTimeOut_internal)
            ' SP35 methods take SwTestaDirittiEsecuzione right after the database name, the same
            ' position it has in this method's own parameters.
            ProcedureSP35.SPFlag2HardwareElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFlag2Hardware)
            ImpostaValoriDiErrore(ProcedureSP35.ErroreProcedura, ProcedureSP35.DescrizioneErrore, ProcedureSP35.NumeroErroreProcedura)
        End If

    End Sub

    ''' <summary>
    ''' Only two branches. Every version below 3.5.0, old ones included, uses the 300 procedure.
    ''' SwDisabled and SwTestaDirittiEsecuzione reach only the 350 procedure and are ignored below
    ''' 3.5.0.
    ''' </summary>
    Public Sub SPFlag3HardwareCreaOModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag3Hardware As Guid, ByVal DescrizioneFlag3Hardware As String, ByVal SwDisabled As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' The cached field is compared directly here, without a local copy. Example: 2.5.0 and
        ' 3.4.9 both satisfy < 3.5.0 and run the 300 procedure with five arguments; 3.5.0 fails
        ' the test and runs the 350 one with seven.
        If VersioneRidottaDataBase_internal < New Version(3, 5, 0) Then
            ' As in every branch in this class, the helper is local to the branch and is dropped
            ' once its error values have been copied.
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ProcedureSP30.SPFlag3HardwareCreaOModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag3Hardware, DescrizioneFlag3Hardware)
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        Else
            ' Covers 3.5.0 and every later version; this is the only branch where
            ' DescrizioneFlag3Hardware travels together with SwDisabled.
            Dim ProcedureSP35 As New SP35(ConnectionTimeOut_internal)
            ProcedureSP35.SPFlag3HardwareCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFlag3Hardware, DescrizioneFlag3Hardware, SwDisabled)
            ImpostaValoriDiErrore(ProcedureSP35.ErroreProcedura, ProcedureSP35.DescrizioneErrore, ProcedureSP35.NumeroErroreProcedura)
        End If

    End Sub

    ''' <summary>
    ''' Same routing as SPFlag2HardwareElimina: 300 for 3.0.0 to 3.0.2, 303 for anything else below
    ''' 3.5.0, 350 from 3.5.0 on.
    ''' </summary>
    Public Sub SPFlag3HardwareElimina(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag3Hardware As Guid)

        ' Same lazy fill as the other methods. Once any method on this instance has cached a
        ' version, this block is skipped and no database query happens here.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim VersioneDataBase As Version = VersioneRidottaDataBase_internal

        ' Example: 3.0.2 passes both bounds and runs the 300 procedure. 3.0.3 fails the upper
        ' bound, satisfies < 3.5.0 below and runs the 303 one. 2.0.0 fails the lower bound and
        ' also lands in the 303 branch.
        If VersioneDataBase >= New Version(3, 0, 0) AndAlso VersioneDataBase <= New Version(3, 0, 2) Then
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ProcedureSP30.SPFlag3HardwareElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag3Hardware)
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        ElseIf VersioneDataBase < New Version(3, 5, 0) Then
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ' The 303 call takes the same arguments as the 300 call, and SwTestaDirittiEsecuzione
            ' is dropped in both.
            ProcedureSP30.SPFlag3HardwareElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag3Hardware)
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        Else
            Dim ProcedureSP35 As New SP35(ConnectionTimeOut_internal)
            ' SP35 receives the rights-check switch along with the same two identifiers.
            ProcedureSP35.SPFlag3HardwareElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFlag3Hardware)
            ImpostaValoriDiErrore(ProcedureSP35.ErroreProcedura, ProcedureSP35.DescrizioneErrore, ProcedureSP35.NumeroErroreProcedura)
        End If

    End Sub

    ''' <summary>
    ''' Four branches. AttivaLogIPv4 and AttivaLogIPv6 are passed only from 3.0.1 up to below 3.5.0.
    ''' The 300 and 350 procedures receive StatoLogHardware alone, so the two IP flags have no
    ''' effect there.
    ''' </summary>
    Public Sub SPOrganizzazioneConfiguraLogHardware(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal StatoLogHardware As Boolean, ByVal AttivaLogIPv4 As Boolean, ByVal AttivaLogIPv6 As Boolean)

        ' This method names its parameters Server and DataBase rather than NomeServer and
        ' NomeDataBase. It still fills and reads the same instance-wide cache, so whichever method
        ' runs first decides the version for all of them.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim VersioneDataBase As Version = VersioneRidottaDataBase_internal

        ' Upper bound only, so versions below 3.0.0 also use the 300 procedure.
        If VersioneDataBase <= New Version(3, 0, 0) Then
            ' Example: 2.7.0 and 3.0.0 both land here and send only StatoLogHardware with the
            ' organization identifier.
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ProcedureSP30.SPOrganizzazioneConfiguraLogHardware300(Server, DataBase, Organizzazione, StatoLogHardware)
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        ElseIf VersioneDataBase >= New Version(3, 0, 1) AndAlso VersioneDataBase <= New Version(3, 0, 2) Then
            ' The trimmed version has whole-number parts, so anything that failed <= 3.0.0 is
            ' already at least 3.0.1, and only the <= 3.0.2 half of the test above decides. 3.0.1
            ' and 3.0.2 land here; 3.0.3 moves on.
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ' The 301 and 303 calls are the only places in this method that forward both IP flags,
            ' IPv4 before IPv6.
            ProcedureSP30.SPOrganizzazioneConfiguraLogHardware301(Server, DataBase, Organizzazione, StatoLogHardware, AttivaLogIPv4, AttivaLogIPv6)
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        ElseIf VersioneDataBase < New Version(3, 5, 0) Then
            ' Reached only by 3.0.3 up to 3.4.x, since everything lower was taken by the two tests
            ' above.
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ' Same six arguments as the 301 call, in the same order.
            ProcedureSP30.SPOrganizzazioneConfiguraLogHardware303(Server, DataBase, Organizzazione, StatoLogHardware, AttivaLogIPv4, AttivaLogIPv6)
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        Else
            Dim ProcedureSP35 As New SP35(ConnectionTimeOut_internal)
            ProcedureSP35.SPOrganizzazioneConfiguraLogHardware350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, StatoLogHardware)
            ImpostaValoriDiErrore(ProcedureSP35.ErroreProcedura, ProcedureSP35.DescrizioneErrore, ProcedureSP35.NumeroErroreProcedura)
        End If

    End Sub

    ''' <summary>
    ''' Calls the 350 procedure whatever the schema version. The lookup above only fills the cache
    ''' for later calls on this instance.
    ''' </summary>
    Public Sub SPOrganizzazioneConfiguraLogPostazioni(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal StatoLogPostazioni As Boolean)

        ' The version is looked up even though nothing below reads it. On a fresh instance this
        ' call therefore still queries the database and can throw there before the procedure is
        ' reached.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' With no version test, databases below 3.5.0 receive the 350 procedure too. Its result
        ' reaches the caller only as an exception or through the error values copied below.
        Dim ProcedureSP35 As New SP35(ConnectionTimeOut_internal)
        ' Besides the identifiers, only StatoLogPostazioni and the rights-check switch are
        ' forwarded.
        ProcedureSP35.SPOrganizzazioneConfiguraLogPostazioni350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, StatoLogPostazioni)
        ImpostaValoriDiErrore(ProcedureSP35.ErroreProcedura, ProcedureSP35.DescrizioneErrore, ProcedureSP35.NumeroErroreProcedura)

    End Sub

    ''' <summary>
    ''' Same three-way routing as SPFlag2HardwareElimina, with versions below 3.0.0 landing in the
    ''' 303 branch.
    ''' </summary>
    Public Sub SPOrganizzazioneConfiguraLogChiamate(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal StatoLogChiamate As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim VersioneDataBase As Version = VersioneRidottaDataBase_internal

        ' Example: 3.0.1 runs the 300 procedure and 3.2.0 the 303 one. 1.0.0 also runs the 303
        ' one, because it fails the lower bound here and passes < 3.5.0 below. 3.6.0 runs the 350
        ' one.
        If VersioneDataBase >= New Version(3, 0, 0) AndAlso VersioneDataBase <= New Version(3, 0, 2) Then
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ProcedureSP30.SPOrganizzazioneConfiguraLogChiamate300(Server, DataBase, Organizzazione, StatoLogChiamate)
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        ElseIf VersioneDataBase < New Version(3, 5, 0) Then
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ' StatoLogChiamate is forwarded in every branch; the rights-check switch reaches only
            ' the SP35 call.
            ProcedureSP30.SPOrganizzazioneConfiguraLogChiamate303(Server, DataBase, Organizzazione, StatoLogChiamate)
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        Else
            Dim ProcedureSP35 As New SP35(ConnectionTimeOut_internal)
            ProcedureSP35.SPOrganizzazioneConfiguraLogChiamate350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, StatoLogChiamate)
            ImpostaValoriDiErrore(ProcedureSP35.ErroreProcedura, ProcedureSP35.DescrizioneErrore, ProcedureSP35.NumeroErroreProcedura)
        End If

    End Sub

    ''' <summary>
    ''' Like SPOrganizzazioneConfiguraLogPostazioni, this always calls the 350 procedure. The Short
    ''' minute arguments are passed on unchanged; no range check happens here.
    ''' </summary>
    Public Sub SPOrganizzazioneConfiguraChiamateSenzaFornitoreEContratto(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As Guid, ByVal ChiamateSenzaFornitoreEContrattoConsentiSospensioneChiamate As Boolean, ByVal ChiamateSenzaFornitoreEContrattoConsentiChiamateDipendenti As Boolean, ByVal ChiamateSenzaFornitoreEContrattoConsentiRiaperturaChiamate As Boolean, ByVal ChiamateSenzaFornitoreEContrattoMinutiPerRiaperturaChiamataUtente As Short, ByVal ChiamateSenzaFornitoreEContrattoConsentiAnnullamentoChiamate As Boolean, ByVal ChiamateSenzaFornitoreEContrattoMinutiPerAnnullamentoChiamataUtente As Short, ByVal ChiamateSenzaFornitoreEContrattoConsentiLavorazioneChiamateMultipla As Boolean, ByVal ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavorati As Boolean, ByVal ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavoratiMinutiMax As Short, ByVal ChiamateSenzaFornitoreEContrattoConsentiValutazioneChiamate As Boolean, ByVal ChiamateSenzaFornitoreEContrattoMinutiPerValutazioneChiamataUtente As Short)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' The eleven settings follow the signature order exactly. Neighbouring arguments often
        ' share a type, Boolean or Short, so swapping two of them would still compile and send
        ' each value to the wrong parameter.
        Dim ProcedureSP35 As New SP35(ConnectionTimeOut_internal)
        ' Each of the four Short minute values is forwarded even when the Boolean just before it
        ' is False. Nothing here pairs, zeroes or bounds them, and a negative Short passes through
        ' as it is.
        ProcedureSP35.SPOrganizzazioneConfiguraChiamateSenzaFornitoreEContratto350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, ChiamateSenzaFornitoreEContrattoConsentiSospensioneChiamate, ChiamateSenzaFornitoreEContrattoConsentiChiamateDipendenti, ChiamateSenzaFornitoreEContrattoConsentiRiaperturaChiamate, ChiamateSenzaFornitoreEContrattoMinutiPerRiaperturaChiamataUtente, ChiamateSenzaFornitoreEContrattoConsentiAnnullamentoChiamate, ChiamateSenzaFornitoreEContrattoMinutiPerAnnullamentoChiamataUtente, ChiamateSenzaFornitoreEContrattoConsentiLavorazioneChiamateMultipla, ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavorati, ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavoratiMinutiMax, ChiamateSenzaFornitoreEContrattoConsentiValutazioneChiamate, ChiamateSenzaFornitoreEContrattoMinutiPerValutazioneChiamataUtente)
        ImpostaValoriDiErrore(ProcedureSP35.ErroreProcedura, ProcedureSP35.DescrizioneErrore, ProcedureSP35.NumeroErroreProcedura)

    End Sub

    ''' <summary>
    ''' Four branches. Below 3.0.0 goes to SP25, 3.0.0 to 3.0.2 to the 300 procedure, 3.0.3 to 3.4.x
    ''' to the 303 one, and 3.5.0 or later to the 350 one.
    ''' </summary>
    Public Sub SPOrganizzazioneAttivaDisattivaAssistenza(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal AttivaDisattivaAssistenza As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim VersioneDataBase As Version = VersioneRidottaDataBase_internal

        ' The SP25 test runs first, so versions below 3.0.0 never reach the 303 branch. In
        ' SPFlag2HardwareElimina and the other three-way methods, they do.
        If VersioneDataBase < New Version(3, 0, 0) Then
            Dim ProcedureSP25 As New SP25(ConnectionTimeOut_internal)
            ' The SP25 method has no version suffix and takes the same two values as the numbered
            ' SP30 calls.
            ProcedureSP25.AttivaDisattivaAssistenzaHardware(NomeServer, NomeDataBase, SIDOrganizzazione, AttivaDisattivaAssistenza)
            ' SP25's error number is converted with CInt, the same as SP30's.
            ImpostaValoriDiErrore(ProcedureSP25.ErroreProcedura, ProcedureSP25.DescrizioneErrore, CInt(ProcedureSP25.NumeroErroreProcedura))
        ElseIf VersioneDataBase >= New Version(3, 0, 0) AndAlso VersioneDataBase <= New Version(3, 0, 2) Then
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ProcedureSP30.SPOrganizzazioneAttivaDisattivaAssistenza300(NomeServer, NomeDataBase, SIDOrganizzazione, AttivaDisattivaAssistenza)
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        ElseIf VersioneDataBase < New Version(3, 5, 0) Then
            ' Covers only 3.0.3 to 3.4.x, since both lower ranges were taken above.
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ProcedureSP30.SPOrganizzazioneAttivaDisattivaAssistenza303(NomeServer, NomeDataBase, SIDOrganizzazione, AttivaDisattivaAssistenza)
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        Else
            Dim ProcedureSP35 As New SP35(ConnectionTimeOut_internal)
            ProcedureSP35.SPOrganizzazioneAttivaDisattivaAssistenza350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, AttivaDisattivaAssistenza)
            ImpostaValoriDiErrore(ProcedureSP35.ErroreProcedura, ProcedureSP35.DescrizioneErrore, ProcedureSP35.NumeroErroreProcedura)
        End If

    End Sub

    ''' <summary>
    ''' Same four-way routing as SPOrganizzazioneAttivaDisattivaAssistenza, including the SP25
    ''' branch below 3.0.0.
    ''' </summary>
    Public Sub SPOrganizzazioneEliminaBlocco(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim VersioneDataBase As Version = VersioneRidottaDataBase_internal

        ' Example: 2.9.0 runs the SP25 method, 3.0.0 the 300 procedure, 3.3.0 the 303 one and
        ' 3.5.0 the 350 one.
        If VersioneDataBase < New Version(3, 0, 0) Then
            Dim ProcedureSP25 As New SP25(ConnectionTimeOut_internal)
            ' The organization identifier is the only value forwarded in the three older branches.
            ProcedureSP25.RimuoviBloccoOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)
            ImpostaValoriDiErrore(ProcedureSP25.ErroreProcedura, ProcedureSP25.DescrizioneErrore, CInt(ProcedureSP25.NumeroErroreProcedura))
        ElseIf VersioneDataBase >= New Version(3, 0, 0) AndAlso VersioneDataBase <= New Version(3, 0, 2) Then
            ' 3.0.0, 3.0.1 and 3.0.2 all run the 300 procedure.
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ProcedureSP30.SPOrganizzazioneEliminaBlocco300(NomeServer, NomeDataBase, SIDOrganizzazione)
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        ElseIf VersioneDataBase < New Version(3, 5, 0) Then
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ' Reached by 3.0.3 up to 3.4.x; lower versions were caught by the SP25 and 300 tests.
            ProcedureSP30.SPOrganizzazioneEliminaBlocco303(NomeServer, NomeDataBase, SIDOrganizzazione)
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        Else
            Dim ProcedureSP35 As New SP35(ConnectionTimeOut_internal)
            ' Only this call adds SwTestaDirittiEsecuzione to the identifier.
            ProcedureSP35.SPOrganizzazioneEliminaBlocco350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione)
            ImpostaValoriDiErrore(ProcedureSP35.ErroreProcedura, ProcedureSP35.DescrizioneErrore, ProcedureSP35.NumeroErroreProcedura)
        End If

    End Sub

    ''' <summary>
    ''' Same four-way routing as SPOrganizzazioneAttivaDisattivaAssistenza. NoteBloccoAmministrativo
    ''' reaches every branch.
    ''' </summary>
    Public Sub SPOrganizzazioneBlocca(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal NoteBloccoAmministrativo As String)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim VersioneDataBase As Version = VersioneRidottaDataBase_internal

        If VersioneDataBase < New Version(3, 0, 0) Then
            Dim ProcedureSP25 As New SP25(ConnectionTimeOut_internal)
            ' The note goes on unchanged, Nothing or empty included; no branch checks or trims it
            ' before the call.
            ProcedureSP25.BloccaOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione, NoteBloccoAmministrativo)
            ImpostaValoriDiErrore(ProcedureSP25.ErroreProcedura, ProcedureSP25.DescrizioneErrore, CInt(ProcedureSP25.NumeroErroreProcedura))
        ElseIf VersioneDataBase >= New Version(3, 0, 0) AndAlso VersioneDataBase <= New Version(3, 0, 2) Then
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ProcedureSP30.SPOrganizzazioneBlocca300(NomeServer, NomeDataBase, SIDOrganizzazione, NoteBloccoAmministrativo)
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        ElseIf VersioneDataBase < New Version(3, 5, 0) Then
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ' Example: 3.1.0 lands here, with the same identifier and note as every other branch.
            ProcedureSP30.SPOrganizzazioneBlocca303(NomeServer, NomeDataBase, SIDOrganizzazione, NoteBloccoAmministrativo)
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        Else
            Dim ProcedureSP35 As New SP35(ConnectionTimeOut_internal)
            ' As in every four-way method here, the SP35 call is the only one given the
            ' rights-check switch.
            ProcedureSP35.SPOrganizzazioneBlocca350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, NoteBloccoAmministrativo)
            ImpostaValoriDiErrore(ProcedureSP35.ErroreProcedura, ProcedureSP35.DescrizioneErrore, ProcedureSP35.NumeroErroreProcedura)
        End If

    End Sub

    ''' <summary>
    ''' Same four-way routing as SPOrganizzazioneAttivaDisattivaAssistenza.
    ''' </summary>
    Public Sub SPOrganizzazioneEliminaSospensione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim VersioneDataBase As Version = VersioneRidottaDataBase_internal

        ' Same bounds and same single identifier argument as SPOrganizzazioneEliminaBlocco; only
        ' the helper methods differ.
        If VersioneDataBase < New Version(3, 0, 0) Then
            Dim ProcedureSP25 As New SP25(ConnectionTimeOut_internal)
            ProcedureSP25.RimuoviSospensioneOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione)
            ImpostaValoriDiErrore(ProcedureSP25.ErroreProcedura, ProcedureSP25.DescrizioneErrore, CInt(ProcedureSP25.NumeroErroreProcedura))
        ElseIf VersioneDataBase >= New Version(3, 0, 0) AndAlso VersioneDataBase <= New Version(3, 0, 2) Then
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ' The 300 and 303 calls pass identical arguments; only the helper method differs.
            ProcedureSP30.SPOrganizzazioneEliminaSospensione300(NomeServer, NomeDataBase, SIDOrganizzazione)
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        ElseIf VersioneDataBase < New Version(3, 5, 0) Then
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ProcedureSP30.SPOrganizzazioneEliminaSospensione303(NomeServer, NomeDataBase, SIDOrganizzazione)
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        Else
            Dim ProcedureSP35 As New SP35(ConnectionTimeOut_internal)
            ProcedureSP35.SPOrganizzazioneEliminaSospensione350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione)
            ImpostaValoriDiErrore(ProcedureSP35.ErroreProcedura, ProcedureSP35.DescrizioneErrore, ProcedureSP35.NumeroErroreProcedura)
        End If

    End Sub

    ''' <summary>
    ''' Same four-way routing as SPOrganizzazioneAttivaDisattivaAssistenza.
    ''' NoteSospensioneAmministrativa reaches every branch.
    ''' </summary>
    Public Sub SPOrganizzazioneSospendi(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal NoteSospensioneAmministrativa As String)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim VersioneDataBase As Version = VersioneRidottaDataBase_internal

        ' Same bounds as SPOrganizzazioneBlocca. As there, the note is the only value sent besides
        ' the identifier.
        If VersioneDataBase < New Version(3, 0, 0) Then
            Dim ProcedureSP25 As New SP25(ConnectionTimeOut_internal)
            ' SP25 takes the note as its last argument, as the SP30 and SP35 calls do.
            ProcedureSP25.SospendiOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione, NoteSospensioneAmministrativa)
            ImpostaValoriDiErrore(ProcedureSP25.ErroreProcedura, ProcedureSP25.DescrizioneErrore, CInt(ProcedureSP25.NumeroErroreProcedura))
        ElseIf VersioneDataBase >= New Version(3, 0, 0) AndAlso VersioneDataBase <= New Version(3, 0, 2) Then
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ProcedureSP30.SPOrganizzazioneSospendi300(NomeServer, NomeDataBase, SIDOrganizzazione, NoteSospensioneAmministrativa)
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        ElseIf VersioneDataBase < New Version(3, 5, 0) Then
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ProcedureSP30.SPOrganizzazioneSospendi303(NomeServer, NomeDataBase, SIDOrganizzazione, NoteSospensioneAmministrativa)
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        Else
            Dim ProcedureSP35 As New SP35(ConnectionTimeOut_internal)
            ' At 3.5.0 and later the rights-check switch joins the identifier and the note.
            ProcedureSP35.SPOrganizzazioneSospendi350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, NoteSospensioneAmministrativa)
            ImpostaValoriDiErrore(ProcedureSP35.ErroreProcedura, ProcedureSP35.DescrizioneErrore, ProcedureSP35.NumeroErroreProcedura)
        End If

    End Sub

    ''' <summary>
    ''' The arguments used shrink with the schema version. Below 3.0.0 and at 3.0.0, only
    ''' SIDOrganizzazione and DescrizioneOrganizzazione are passed. From 3.0.1 up to below 3.5.0,
    ''' DescrizioneContrattoPredefinito, DescrizionePrioritàPredefinita and
    ''' DescrizioneCoperturaPredefinita are added. The remaining descriptions and
    ''' SwTestaDirittiEsecuzione reach only the 350 procedure.
    ''' </summary>
    Public Sub SPOrganizzazioneCreaOModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal DescrizioneOrganizzazione As String, ByVal DescrizioneCentroCostoNonDefinito As String, ByVal DescrizioneTipoProblemaNonDefinito As String, ByVal DescrizioneTipoGruppoSupporto1Predefinito As String, ByVal DescrizioneTipoGruppoSupporto2Predefinito As String, ByVal DescrizioneGruppoSupportoPredefinito As String, ByVal DescrizioneFornitorePredefinito As String, ByVal DescrizioneContrattoPredefinito As String, ByVal DescrizionePrioritàPredefinita As String, ByVal DescrizioneCoperturaPredefinita As String, ByVal CodiceTipoChiamataPredefinito As String, ByVal DescrizioneTipoChiamataPredefinito As String, ByVal DescrizioneTipoSospensioneSospensioneAmministrativa As String, ByVal DescrizioneTipoSospensioneSospensionePerRiaperturaTicket As String, ByVal DescrizioneTipoFlagNonDefinito As String)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim VersioneDataBase As Version = VersioneRidottaDataBase_internal

        If VersioneDataBase < New Version(3, 0, 0) Then
            Dim ProcedureSP25 As New SP25(ConnectionTimeOut_internal)
            ProcedureSP25.NuovaOrganizzazione(NomeServer, NomeDataBase, SIDOrganizzazione, DescrizioneOrganizzazione)
            ImpostaValoriDiErrore(ProcedureSP25.ErroreProcedura, ProcedureSP25.DescrizioneErrore, CInt(ProcedureSP25.NumeroErroreProcedura))
        ElseIf VersioneDataBase = New Version(3, 0, 0) Then
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ' At exactly 3.0.0 the SP30 procedure receives the same two values as the SP25 one.
            ProcedureSP30.SPOrganizzazioneCreaOModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, DescrizioneOrganizzazione)
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        ElseIf VersioneDataBase = New Version(3, 0, 1) Then
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ' The 301, 302 and 303 calls pass the same seven arguments in the same order; only the
            ' helper method changes.
            ProcedureSP30.SPOrganizzazioneCreaOModifica301(NomeServer, NomeDataBase, SIDOrganizzazione, DescrizioneOrganizzazione, DescrizioneContrattoPredefinito, DescrizionePrioritàPredefinita, DescrizioneCoperturaPredefinita)
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        ElseIf VersioneDataBase = New Version(3, 0, 2) Then
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ' Matches exactly 3.0.2. Databases reporting 3.0.2.x also land here because the
            ' Revision was dropped when caching.
            ProcedureSP30.SPOrganizzazioneCreaOModifica302(NomeServer, NomeDataBase, SIDOrganizzazione, DescrizioneOrganizzazione, DescrizioneContrattoPredefinito, DescrizionePrioritàPredefinita, DescrizioneCoperturaPredefinita)
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        ElseIf VersioneDataBase < New Version(3, 5, 0) Then
            Dim ProcedureSP30 As New SP30(ConnectionTimeOut_internal)
            ' Example: 3.0.3 and 3.4.1 reach this call; 3.5.0 fails < 3.5.0 and falls to the last
            ' branch.
            ProcedureSP30.SPOrganizzazioneCreaOModifica303(NomeServer, NomeDataBase, SIDOrganizzazione, DescrizioneOrganizzazione, DescrizioneContrattoPredefinito, DescrizionePrioritàPredefinita, DescrizioneCoperturaPredefinita)
            ImpostaValoriDiErrore(ProcedureSP30.ErroreProcedura, ProcedureSP30.DescrizioneErrore, CInt(ProcedureSP30.NumeroErroreProcedura))
        Else
            ' Only this branch passes all the description arguments, so any of them left empty by
            ' the caller is sent as given only for 3.5.0 or later.
            Dim ProcedureSP35 As New SP35(ConnectionTimeOut_internal)
            ' All nineteen arguments follow this method's own parameter order. Seventeen of them
            ' are String, so swapping two would still compile and send text to the wrong
            ' parameter.
            ProcedureSP35.SPOrganizzazioneCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, DescrizioneOrganizzazione, DescrizioneCentroCostoNonDefinito, DescrizioneTipoProblemaNonDefinito, DescrizioneTipoGruppoSupporto1Predefinito, DescrizioneTipoGruppoSupporto2Predefinito, DescrizioneGruppoSupportoPredefinito, DescrizioneFornitorePredefinito, DescrizioneContrattoPredefinito, DescrizionePrioritàPredefinita, DescrizioneCoperturaPredefinita, CodiceTipoChiamataPredefinito, DescrizioneTipoChiamataPredefinito, DescrizioneTipoSospensioneSospensioneAmministrativa, DescrizioneTipoSospensioneSospensionePerRiaperturaTicket, DescrizioneTipoFlagNonDefinito)
            ImpostaValoriDiErrore(ProcedureSP35.ErroreProcedura, ProcedureSP35.DescrizioneErrore, ProcedureSP35.NumeroErroreProcedura)
        End If

    End Sub

End Class
