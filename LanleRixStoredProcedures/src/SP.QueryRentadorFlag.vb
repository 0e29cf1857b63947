Partial Public Class SP

#Region " Campi e variabili private "

#End Region

#Region " Metodi pubblici "

    ''' <summary> 
    ''' Elimina un flag di ottimizzazione di un tipo di componente. 
    ''' </summary> 
    ''' <param name="NomeServer"> 
    ''' Specifica il nome dell'istanza di SQL Server a cui inviare la Stored Procedure. 
    ''' </param> 
    ''' <param name="NomeDataBase"> 
    ''' Specifica il nome del database. 
    ''' </param> 
    ''' <param name="SwTestaDirittiEsecuzione"> 
    ''' Specifica se verificare i diritti di esecuzione. 
    ''' </param> 
    ''' <param name="SIDQGFlag1"> 
    ''' Specifica lo SID del flag di ottimizzazione da eliminare. 
    ''' </param> 
    ''' <param name="SIDOrganizzazione"> 
    ''' Specifica lo SID dell'organizzazione. 
    ''' </param> 
    ''' <param name="SIDFlag1"> 
    ''' Specifica lo SID del flag di ottimizzazione visibile associato al flag di ottimizzazione. 
    ''' </param> 
    ''' <remarks> 
    ''' La Stored Procedure in questione include extig per il supporto legacy di versioni del database precedenti.
    ''' </remarks> 
    Public Sub SPQueryRentadorFlag1ComponenteElimina(ByVal NomeServer As String, _
                                                     ByVal NomeDataBase As String, _
                                                     ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                     ByVal SIDQGFlag1 As System.Guid, _
                                                     ByVal SIDOrganizzazione As System.Guid, _
                                                     ByVal SIDFlag1 As System.Guid)

        ' The version is looked up only on the first call of any method on this instance, using
        ' that call's server and database, and every later call skips it. VersioneCompletaDatabase
        ' must return a Version that is not Nothing, or reading Major throws.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Cases are tested top to bottom and the first match wins, so their order is part of the
        ' rule. Versions below 3.0.0 go to SP25, 3.0.0 through 3.0.2 go to the 300 procedure,
        ' 3.0.3 up to but not including 3.5.0 go to the 303 procedure, and 3.5.0 or later go to
        ' SP35. For example, 2.9.9 uses SP25, 3.0.2 uses ...300, 3.4.7 uses ...303 and 3.5.0 uses
        ' ...350.
        Select Case VersioneRidottaDataBase_internal

            Case Is < New System.Version(3, 0, 0)
                Dim SP25 As New SP25(ConnectionTimeOut_internal)
                ' The procedures for databases below 3.5.0 take no SwTestaDirittiEsecuzione, so on
                ' those databases the flag is accepted and ignored.
                SP25.EliminaQGFlag1Componente(NomeServer, NomeDataBase, SIDQGFlag1, SIDOrganizzazione, SIDFlag1)
                ' Every branch builds a new helper, so the error values copied here are the ones
                ' that helper holds after the call just made. ImpostaValoriDiErrore runs on every
                ' path, whether or not the procedure failed.
                ImpostaValoriDiErrore(SP25.ErroreProcedura, SP25.DescrizioneErrore, SP25.NumeroErroreProcedura)

            Case New System.Version(3, 0, 0) To New System.Version(3, 0, 2)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorFlag1ComponenteElimina300(NomeServer, NomeDataBase, SIDQGFlag1, SIDOrganizzazione, SIDFlag1)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' This case excludes 3.0.0 to 3.0.2 only because the case above already took them.
            ' Moving it higher would send those versions to the 303 procedure.
            Case Is < New System.Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorFlag1ComponenteElimina303(NomeServer, NomeDataBase, SIDQGFlag1, SIDOrganizzazione, SIDFlag1)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' Case Else takes every version from 3.5.0 upward, including versions newer than any
            ' listed. Only this branch forwards SwTestaDirittiEsecuzione.
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                SP35.SPQueryRentadorFlag1ComponenteElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDQGFlag1, SIDOrganizzazione, SIDFlag1)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary> 
    ''' Crea o modifica un flag di ottimizzazione. 
    ''' </summary> 
    ''' <param name="NomeServer"> 
    ''' Specifica il nome dell'istanza di SQL Server a cui inviare la Stored Procedure. 
    ''' </param> 
    ''' <param name="NomeDataBase"> 
    ''' Specifica il nome del database. 
    ''' </param> 
    ''' <param name="SwTestaDirittiEsecuzione"> 
    ''' Specifica se verificare i diritti di esecuzione. 
    ''' </param> 
    ''' <param name="SIDQFlag2"> 
    ''' Specifica lo SID del flag. 
    ''' </param> 
    ''' <param name="DescrizioneQFlag2"> 
    ''' Specifica la descrizione del flag. 
    ''' </param> 
    ''' <remarks> 
    ''' Questa Stored Procedure deve essere utilizzata solo se non sono stati define flag visibili di primo livello.<br/>
    ''' La Stored Procedure in questione include extig per il supporto legacy di versioni del database precedenti.
    ''' </remarks> 
    Public Sub SPQueryRentadorFlag2CreaOModifica(ByVal NomeServer As String, _
                                                 ByVal NomeDataBase As String, _
                                                 ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                 ByVal SIDQFlag2 As System.Guid, _
                                                 ByVal DescrizioneQFlag2 As String)

        ' Same one-time version lookup as the other methods. Whichever method runs first on the
        ' instance fixes the version for all of them.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Same four-way split by reduced version. The order of the cases matters, as in the other
        ' methods.
        Select Case VersioneRidottaDataBase_internal

            Case Is < New System.Version(3, 0, 0)
                Dim SP25 As New SP25(ConnectionTimeOut_internal)
                ' The pre-3.0.0 procedure takes the same SID and description but has no
                ' rights-check flag.
                SP25.NuovoQGFlag2(NomeServer, NomeDataBase, SIDQFlag2, DescrizioneQFlag2)
                ImpostaValoriDiErrore(SP25.ErroreProcedura, SP25.DescrizioneErrore, SP25.NumeroErroreProcedura)

            Case New System.Version(3, 0, 0) To New System.Version(3, 0, 2)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorFlag2CreaOModifica300(NomeServer, NomeDataBase, SIDQFlag2, DescrizioneQFlag2)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' Matches 3.0.3 through the last 3.4 build, because lower 3.0 versions were caught
            ' above.
            Case Is < New System.Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorFlag2CreaOModifica303(NomeServer, NomeDataBase, SIDQFlag2, DescrizioneQFlag2)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' 3.5.0 and later. This is the only branch that honours SwTestaDirittiEsecuzione.
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                SP35.SPQueryRentadorFlag2CreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDQFlag2, DescrizioneQFlag2)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary> 
    ''' Crea o modifica un flag di ottimizzazione di un tipo di componente. 
    ''' </summary> 
    ''' <param name="NomeServer"> 
    ''' Specifica il nome dell'istanza di SQL Server a cui inviare la Stored Procedure. 
    ''' </param> 
    ''' <param name="NomeDataBase"> 
    ''' Specifica il nome del database. 
    ''' </param> 
    ''' <param name="SwTestaDirittiEsecuzione"> 
    ''' Specifica se verificare i diritti di esecuzione. 
    ''' </param> 
    ''' <param name="SIDQGFlag2"> 
    ''' Specifica lo SID del flag di ottimizzazione a cui associare un flag di ottimizzazione visibile di secondo livello.
    ''' </param> 
    ''' <param name="SIDOrganizzazione"> 
    ''' Specifica lo SID dell'organizzazione. 
    ''' </param> 
    ''' <param name="SIDFlag2"> 
    ''' Specifica lo SID del flag di ottimizzazione visibile di secondo livello da associare al flag di ottimizzazione. 
    ''' </param> 
    ''' <remarks> 
    ''' La Stored Procedure in questione include extig per il supporto legacy di versioni del database precedenti.
    ''' </remarks> 
    Public Sub SPQueryRentadorFlag2ComponenteCreaOModifica(ByVal NomeServer As String, _
                                                           ByVal NomeDataBase As String, _
                                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                           ByVal SIDQGFlag2 As System.Guid, _
                                                           ByVal SIDOrganizzazione As System.Guid, _
                                                           ByVal SIDFlag2 As System.Guid)

        ' Version lookup happens here only if no earlier call on this instance has already cached
        ' it.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Four-way split. Below 3.0.0, 3.0.0 to 3.0.2 inclusive, 3.0.3 to below 3.5.0, then 3.5.0
        ' and later.
        Select Case VersioneRidottaDataBase_internal

            Case Is < New System.Version(3, 0, 0)
                Dim SP25 As New SP25(ConnectionTimeOut_internal)
                ' All three SIDs go through in the same order to every version's procedure. Only
                ' the rights-check flag differs between branches.
                SP25.NuovoQGFlag2Componente(NomeServer, NomeDataBase, SIDQGFlag2, SIDOrganizzazione, SIDFlag2)
                ImpostaValoriDiErrore(SP25.ErroreProcedura, SP25.DescrizioneErrore, SP25.NumeroErroreProcedura)

            Case New System.Version(3, 0, 0) To New System.Version(3, 0, 2)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorFlag2ComponenteCreaOModifica300(NomeServer, NomeDataBase, SIDQGFlag2, SIDOrganizzazione, SIDFlag2)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' Relies on the range case above for 3.0.0 to 3.0.2. Here, for example, 3.1.0 and
            ' 3.4.9 both land.
            Case Is < New System.Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorFlag2ComponenteCreaOModifica303(NomeServer, NomeDataBase, SIDQGFlag2, SIDOrganizzazione, SIDFlag2)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                SP35.SPQueryRentadorFlag2ComponenteCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDQGFlag2, SIDOrganizzazione, SIDFlag2)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary> 
    ''' Elimina un flag di ottimizzazione di secondo livello. 
    ''' </summary> 
    ''' <param name="NomeServer"> 
    ''' Specifica il nome dell'istanza di SQL Server a cui inviare la Stored Procedure. 
    ''' </param> 
    ''' <param name="NomeDataBase"> 
    ''' Specifica il nome del database. 
    ''' </param> 
    ''' <param name="SwTestaDirittiEsecuzione"> 
    ''' Specifica se verificare i diritti di esecuzione. 
    ''' </param> 
    ''' <param name="SIDQFlag2"> 
    ''' Specifica lo SID del flag. 
    ''' </param> 
    ''' <remarks> 
    ''' La Stored Procedure in questione include extig per il supporto legacy di versioni del database precedenti.
    ''' </remarks> 
    Public Sub SPQueryRentadorFlag2Elimina(ByVal NomeServer As String, _
                                           ByVal NomeDataBase As String, _
                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                           ByVal SIDQFlag2 As System.Guid)

        ' The cached reduced version decides the target. The server and database here are used for
        ' the lookup only when nothing is cached yet.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Same split as the other flag methods. For example, 3.0.1 goes to ...300 and 3.0.3 to
        ' ...303.
        Select Case VersioneRidottaDataBase_internal

            Case Is < New System.Version(3, 0, 0)
                Dim SP25 As New SP25(ConnectionTimeOut_internal)
                ' Older databases use the SP25 delete procedure with the flag SID alone.
                SP25.EliminaQGFlag2(NomeServer, NomeDataBase, SIDQFlag2)
                ImpostaValoriDiErrore(SP25.ErroreProcedura, SP25.DescrizioneErrore, SP25.NumeroErroreProcedura)

            Case New System.Version(3, 0, 0) To New System.Version(3, 0, 2)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorFlag2Elimina300(NomeServer, NomeDataBase, SIDQFlag2)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            Case Is < New System.Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorFlag2Elimina303(NomeServer, NomeDataBase, SIDQFlag2)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' From 3.5.0 the rights-check flag is passed along with the SID.
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                SP35.SPQueryRentadorFlag2Elimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDQFlag2)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary> 
    ''' Elimina un flag di ottimizzazione di un tipo di componente. 
    ''' </summary> 
    ''' <param name="NomeServer"> 
    ''' Specifica il nome dell'istanza di SQL Server a cui inviare la Stored Procedure. 
    ''' </param> 
    ''' <param name="NomeDataBase"> 
    ''' Specifica il nome del database. 
    ''' </param> 
    ''' <param name="SwTestaDirittiEsecuzione"> 
    ''' Specifica se verificare i diritti di esecuzione. 
    ''' </param> 
    ''' <param name="SIDQGFlag2"> 
    ''' Specifica lo SID del flag di ottimizzazione da eliminare. 
    ''' </param> 
    ''' <param name="SIDOrganizzazione"> 
    ''' Specifica lo SID dell'organizzazione. 
    ''' </param> 
    ''' <param name="SIDFlag2"> 
    ''' Specifica lo SID del flag di ottimizzazione visibile associato al flag di ottimizzazione. 
    ''' </param> 
    ''' <remarks> 
    ''' La Stored Procedure in questione include extig per il supporto legacy di versioni del database precedenti.
    ''' </remarks> 
    Public Sub SPQueryRentadorFlag2ComponenteElimina(ByVal NomeServer As String, _
                                                     ByVal NomeDataBase As String, _
                                                     ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                     ByVal SIDQGFlag2 As System.Guid, _
                                                     ByVal SIDOrganizzazione As System.Guid, _
                                                     ByVal SIDFlag2 As System.Guid)

        ' The first call on the instance pays for the version lookup. After that, the cached value
        ' is used with no further database read for it.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' First matching case wins. The bare less-than cases depend on the cases above them for
        ' their lower bound.
        Select Case VersioneRidottaDataBase_internal

            Case Is < New System.Version(3, 0, 0)
                Dim SP25 As New SP25(ConnectionTimeOut_internal)
                SP25.EliminaQGFlag2Componente(NomeServer, NomeDataBase, SIDQGFlag2, SIDOrganizzazione, SIDFlag2)
                ImpostaValoriDiErrore(SP25.ErroreProcedura, SP25.DescrizioneErrore, SP25.NumeroErroreProcedura)

            Case New System.Version(3, 0, 0) To New System.Version(3, 0, 2)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorFlag2ComponenteElimina300(NomeServer, NomeDataBase, SIDQGFlag2, SIDOrganizzazione, SIDFlag2)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' Covers 3.0.3 up to but not including 3.5.0.
            Case Is < New System.Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorFlag2ComponenteElimina303(NomeServer, NomeDataBase, SIDQGFlag2, SIDOrganizzazione, SIDFlag2)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                SP35.SPQueryRentadorFlag2ComponenteElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDQGFlag2, SIDOrganizzazione, SIDFlag2)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary> 
    ''' Crea o modifica un flag di ottimizzazione. 
    ''' </summary> 
    ''' <param name="NomeServer"> 
    ''' Specifica il nome dell'istanza di SQL Server a cui inviare la Stored Procedure. 
    ''' </param> 
    ''' <param name="NomeDataBase"> 
    ''' Specifica il nome del database. 
    ''' </param> 
    ''' <param name="SwTestaDirittiEsecuzione"> 
    ''' Specifica se verificare i diritti di esecuzione. 
    ''' </param> 
    ''' <param name="SIDQFlag3"> 
    ''' Specifica lo SID del flag. 
    ''' </param> 
    ''' <param name="DescrizioneQFlag3"> 
    ''' Specifica la descrizione del flag. 
    ''' </param> 
    ''' <remarks> 
    ''' Questa Stored Procedure deve essere utilizzata solo se non sono stati define flag visibili di primo livello.<br/>
    ''' La Stored Procedure in questione include extig per il supporto legacy di versioni del database precedenti.
    ''' </remarks> 
    Public Sub SPQueryRentadorFlag3CreaOModifica(ByVal NomeServer As String, _
                                                 ByVal NomeDataBase As String, _
                                                 ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                 ByVal SIDQFlag3 As System.Guid, _
                                                 ByVal DescrizioneQFlag3 As String)

        ' Same one-time lookup. A version with fewer than three parts makes the reduced-version
        ' constructor throw.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Same four-way split by reduced version as the Flag2 counterpart.
        Select Case VersioneRidottaDataBase_internal

            Case Is < New System.Version(3, 0, 0)
                Dim SP25 As New SP25(ConnectionTimeOut_internal)
                ' On databases below 3.0.0 the create-or-modify request maps to SP25's create
                ' procedure. The rights-check flag is not sent.
                SP25.NuovoQGFlag3(NomeServer, NomeDataBase, SIDQFlag3, DescrizioneQFlag3)
                ImpostaValoriDiErrore(SP25.ErroreProcedura, SP25.DescrizioneErrore, SP25.NumeroErroreProcedura)

            Case New System.Version(3, 0, 0) To New System.Version(3, 0, 2)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorFlag3CreaOModifica300(NomeServer, NomeDataBase, SIDQFlag3, DescrizioneQFlag3)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' Lower bound comes from the range case above. For example, 3.2.0 ends up here.
            Case Is < New System.Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorFlag3CreaOModifica303(NomeServer, NomeDataBase, SIDQFlag3, DescrizioneQFlag3)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                SP35.SPQueryRentadorFlag3CreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDQFlag3, DescrizioneQFlag3)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary> 
    ''' Crea o modifica un flag di ottimizzazione di un tipo di componente. 
    ''' </summary> 
    ''' <param name="NomeServer"> 
    ''' Specifica il nome dell'istanza di SQL Server a cui inviare la Stored Procedure. 
    ''' </param> 
    ''' <param name="NomeDataBase"> 
    ''' Specifica il nome del database. 
    ''' </param> 
    ''' <param name="SwTestaDirittiEsecuzione"> 
    ''' Specifica se verificare i diritti di esecuzione. 
    ''' </param> 
    ''' <param name="SIDQGFlag3"> 
    ''' Specifica lo SID del flag di ottimizzazione a cui associare un flag di ottimizzazione visibile di terzo livello.
    ''' </param> 
    ''' <param name="SIDOrganizzazione"> 
    ''' Specifica lo SID dell'organizzazione. 
    ''' </param> 
    ''' <param name="SIDFlag3"> 
    ''' Specifica lo SID del flag di ottimizzazione visibile di terzo livello da associare al flag di ottimizzazione. 
    ''' </param> 
    ''' <remarks> 
    ''' La Stored Procedure in questione include extig per il supporto legacy di versioni del database precedenti.
    ''' </remarks> 
    Public Sub SPQueryRentadorFlag3ComponenteCreaOModifica(ByVal NomeServer As String, _
                                                           ByVal NomeDataBase As String, _
                                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                           ByVal SIDQGFlag3 As System.Guid, _
                                                           ByVal SIDOrganizzazione As System.Guid, _
                                                           ByVal SIDFlag3 As System.Guid)

        ' The cached version is reused across all methods of this instance.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Four-way split. Revision never takes part, so 3.0.2.x always matches the 3.0.0 To 3.0.2
        ' range.
        Select Case VersioneRidottaDataBase_internal

            Case Is < New System.Version(3, 0, 0)
                Dim SP25 As New SP25(ConnectionTimeOut_internal)
                SP25.NuovoQGFlag3Componente(NomeServer, NomeDataBase, SIDQGFlag3, SIDOrganizzazione, SIDFlag3)
                ImpostaValoriDiErrore(SP25.ErroreProcedura, SP25.DescrizioneErrore, SP25.NumeroErroreProcedura)

            Case New System.Version(3, 0, 0) To New System.Version(3, 0, 2)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorFlag3ComponenteCreaOModifica300(NomeServer, NomeDataBase, SIDQGFlag3, SIDOrganizzazione, SIDFlag3)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' Reached only by 3.0.3 through 3.4.x.
            Case Is < New System.Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorFlag3ComponenteCreaOModifica303(NomeServer, NomeDataBase, SIDQGFlag3, SIDOrganizzazione, SIDFlag3)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                SP35.SPQueryRentadorFlag3ComponenteCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDQGFlag3, SIDOrganizzazione, SIDFlag3)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary> 
    ''' Elimina un flag di ottimizzazione di terzo livello. 
    ''' </summary> 
    ''' <param name="NomeServer"> 
    ''' Specifica il nome dell'istanza di SQL Server a cui inviare la Stored Procedure. 
    ''' </param> 
    ''' <param name="NomeDataBase"> 
    ''' Specifica il nome del database. 
    ''' </param> 
    ''' <param name="SwTestaDirittiEsecuzione"> 
    ''' Specifica se verificare i diritti di esecuzione. 
    ''' </param> 
    ''' <param name="SIDQFlag3"> 
    ''' Specifica lo SID del flag. 
    ''' </param> 
    ''' <remarks> 
    ''' La Stored Procedure in questione include extig per il supporto legacy di versioni del database precedenti.
    ''' </remarks> 
    Public Sub SPQueryRentadorFlag3Elimina(ByVal NomeServer As String, _
                                           ByVal NomeDataBase As String, _
                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                           ByVal SIDQFlag3 As System.Guid)

        ' The version is read and cached before dispatch if it is still Nothing.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Same split as the Flag2 delete method. For example, 2.5.0 goes to SP25 and 3.5.1 to
        ' SP35.
        Select Case VersioneRidottaDataBase_internal

            Case Is < New System.Version(3, 0, 0)
                Dim SP25 As New SP25(ConnectionTimeOut_internal)
                SP25.EliminaQGFlag3(NomeServer, NomeDataBase, SIDQFlag3)
                ImpostaValoriDiErrore(SP25.ErroreProcedura, SP25.DescrizioneErrore, SP25.NumeroErroreProcedura)

            Case New System.Version(3, 0, 0) To New System.Version(3, 0, 2)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorFlag3Elimina300(NomeServer, NomeDataBase, SIDQFlag3)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' Catches versions above 3.0.2 and below 3.5.0.
            Case Is < New System.Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorFlag3Elimina303(NomeServer, NomeDataBase, SIDQFlag3)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                SP35.SPQueryRentadorFlag3Elimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDQFlag3)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary> 
    ''' Elimina un flag di ottimizzazione di un tipo di componente. 
    ''' </summary> 
    ''' <param name="NomeServer"> 
    ''' Specifica il nome dell'istanza di SQL Server a cui inviare la Stored Procedure. 
    ''' </param> 
    ''' <param name="NomeDataBase"> 
    ''' Specifica il nome del database. 
    ''' </param> 
    ''' <param name="SwTestaDirittiEsecuzione"> 
    ''' Specifica se verificare i diritti di esecuzione. 
    ''' </param> 
    ''' <param name="SIDQGFlag3"> 
    ''' Specifica lo SID del flag di ottimizzazione da eliminare. 
    ''' </param> 
    ''' <param name="SIDOrganizzazione"> 
    ''' Specifica lo SID dell'organizzazione. 
    ''' </param> 
    ''' <param name="SIDFlag3"> 
    ''' Specifica lo SID del flag di ottimizzazione visibile associato al flag di ottimizzazione. 
    ''' </param> 
    ''' <remarks> 
    ''' La Stored Procedure in questione include extig per il supporto legacy di versioni del database precedenti.
    ''' </remarks> 
    Public Sub SPQueryRentadorFlag3ComponenteElimina(ByVal NomeServer As String, _
                                                     ByVal NomeDataBase As String, _
                                                     ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                     ByVal SIDQGFlag3 As System.Guid, _
                                                     ByVal SIDOrganizzazione As System.Guid, _
                                                     ByVal SIDFlag3 As System.Guid)

        ' First call on the instance fixes the version used by every later call.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' First matching case wins, so the range case must stay above the less-than-3.5.0 case.
        Select Case VersioneRidottaDataBase_internal

            Case Is < New System.Version(3, 0, 0)
                Dim SP25 As New SP25(ConnectionTimeOut_internal)
                SP25.EliminaQGFlag3Componente(NomeServer, NomeDataBase, SIDQGFlag3, SIDOrganizzazione, SIDFlag3)
                ImpostaValoriDiErrore(SP25.ErroreProcedura, SP25.DescrizioneErrore, SP25.NumeroErroreProcedura)

            Case New System.Version(3, 0, 0) To New System.Version(3, 0, 2)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorFlag3ComponenteElimina300(NomeServer, NomeDataBase, SIDQGFlag3, SIDOrganizzazione, SIDFlag3)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' 3.0.3 through 3.4.x.
            Case Is < New System.Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorFlag3ComponenteElimina303(NomeServer, NomeDataBase, SIDQGFlag3, SIDOrganizzazione, SIDFlag3)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                SP35.SPQueryRentadorFlag3ComponenteElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDQGFlag3, SIDOrganizzazione, SIDFlag3)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary> 
    ''' Attiva la modalita in aggiornamento. 
    ''' </summary> 
    ''' <param name="NomeServer"> 
    ''' Specifica il nome dell'istanza di SQL Server a cui inviare la Stored Procedure. 
    ''' </param> 
    ''' <param name="NomeDataBase"> 
    ''' Specifica il nome del database. 
    ''' </param> 
    ''' <param name="SwTestaDirittiEsecuzione"> 
    ''' Specifica se verificare i diritti di esecuzione. 
    ''' </param> 
    Public Sub SPInAggiornamentoAttiva(ByVal NomeServer As String, _
                                       ByVal NomeDataBase As String, _
                                       ByVal SwTestaDirittiEsecuzione As Boolean)

        ' The version is still read and cached before dispatch. The first call on a fresh instance
        ' therefore queries it even though the result does not change the target.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' A Select with only Case Else sends every database version, older ones included, to the
        ' 350 procedure. A branch for an older version would have to be placed above Case Else.
        Select Case VersioneRidottaDataBase_internal

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                SP35.SPInAggiornamentoAttiva350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary> 
    ''' Disattiva la modalita in aggiornamento. 
    ''' </summary> 
    ''' <param name="NomeServer"> 
    ''' Specifica il nome dell'istanza di SQL Server a cui inviare la Stored Procedure. 
    ''' </param> 
    ''' <param name="NomeDataBase"> 
    ''' Specifica il nome del database. 
    ''' </param> 
    ''' <param name="SwTestaDirittiEsecuzione"> 
    ''' Specifica se verificare i diritti di esecuzione. 
    ''' </param> 
    Public Sub SPInAggiornamentoDisattiva(ByVal NomeServer As String, _
                                          ByVal NomeDataBase As String, _
                                          ByVal SwTestaDirittiEsecuzione As Boolean)

        ' Lookup runs only when no version is cached. The value does not affect where this call
        ' goes.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Every version goes to SP35, whatever the cached value is.
        Select Case VersioneRidottaDataBase_internal

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                SP35.SPInAggiornamentoDisattiva350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary> 
    ''' Reimposta la configurazione di un database. 
    ''' </summary> 
    ''' <param name="NomeServer"> 
    ''' Specifica il nome dell'istanza di SQL Server a cui inviare la Stored Procedure. 
    ''' </param> 
    ''' <param name="NomeDataBase"> 
    ''' Specifica il nome del database. 
    ''' </param> 
    ''' <param name="SwTestaDirittiEsecuzione"> 
    ''' Specifica se verificare i diritti di esecuzione. 
    ''' </param> 
    Public Sub SPConfigurazioneReimposta(ByVal NomeServer As String, _
                                         ByVal NomeDataBase As String, _
                                         ByVal SwTestaDirittiEsecuzione As Boolean)

        ' Reading the version here only fills the cache for later calls, because dispatch below
        ' has a single target.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Every version, including those below 3.5.0, goes to the 350 procedure.
        Select Case VersioneRidottaDataBase_internal

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                SP35.SPConfigurazioneReimposta350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary> 
    ''' Ritorna le informazioni di configurazione di un database. 
    ''' </summary> 
    ''' <param name="Server"> 
    ''' Specifica il nome dell'istanza di SQL Server a cui inviare la Stored Procedure. 
    ''' </param> 
    ''' <param name="DataBase"> 
    ''' Specifica il nome del database. 
    ''' </param> 
    ''' <param name="ConfigurazioneReale"> 
    ''' Ritorna l'oggetto ConfigurazioneLanleRix cuila configurazione reale. 
    ''' </param> 
    ''' <param name="ConfigurazioneEmulata"> 
    ''' Ritorna l'oggetto ConfigurazioneLanleRix con la configurazione emulata. 
    ''' </param> 
    Public Sub SPLeggiConfigurazione(ByVal Server As String, _
                                     ByVal DataBase As String, _
                                     ByRef ConfigurazioneReale As ConfigurazioneLanleRix, _
                                     ByRef ConfigurazioneEmulata As ConfigurazioneLanleRix)

        ' This method takes Server and DataBase instead of NomeServer and NomeDataBase. The
        ' version lookup is the same.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Single target for every version.
        Select Case VersioneRidottaDataBase_internal

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' ConfigurazioneReale and ConfigurazioneEmulata are passed on ByRef, so whatever
                ' the 350 procedure assigns to them reaches the caller's variables. Unlike most
                ' methods here, this one has no rights-check flag to forward.
                SP35.SPLeggiConfigurazione350(Server, DataBase, ConfigurazioneReale, ConfigurazioneEmulata)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary> 
    ''' Imposta le dimensioni massime di un allegato. 
    ''' </summary> 
    ''' <param name="Server"> 
    ''' Specifica il nome dell'istanza di SQL Server a cui inviare la Stored Procedure. 
    ''' </param> 
    ''' <param name="DataBase"> 
    ''' Specifica il nome del database. 
    ''' </param> 
    ''' <param name="SwTestaDirittiEsecuzione"> 
    ''' Specifica se verificare i diritti di esecuzione. 
    ''' </param> 
    ''' <param name="DimensioneMassimaAllegato"> 
    ''' Specifica la nuova dimensione massima del'allegato. 
    ''' </param> 
    Public Sub SPImpostaDimensioneMassimaAllegato(ByVal Server As String, _
                                                  ByVal DataBase As String, _
                                                  ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                  ByVal DimensioneMassimaAllegato As Int16)

        ' Lookup only fills the cache. Dispatch below does not depend on it.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' All versions go to the 350 procedure.
        Select Case VersioneRidottaDataBase_internal

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' DimensioneMassimaAllegato is an Int16, so the value can only lie between -32768
                ' and 32767. It is forwarded here without any range check.
                SP35.SPImpostaDimensioneMassimaAllegato350(Server, DataBase, SwTestaDirittiEsecuzione, DimensioneMassimaAllegato)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary> 
    ''' Crea o modifica un raggruppamento di organizzazioni. 
    ''' </summary> 
    ''' <param name="NomeServer"> 
    ''' Specifica il nome dell'istanza di SQL Server a cui inviare la Stored Procedure. 
    ''' </param> 
    ''' <param name="NomeDataBase"> 
    ''' Specifica il nome del database. 
    ''' </param> 
    ''' <param name="SwTestaDirittiEsecuzione"> 
    ''' Specifica se verificare i diritti di esecuzione. 
    ''' </param> 
    ''' <param name="SIDMacroOrganizzazione"> 
    ''' Specifica lo SID del raggruppamento di organizzazioni.
    ''' </param> 
    ''' <param name="DescrizioneMacroOrganizzazione"> 
    ''' Specifica la descrizione del raggruppamento di organizzazioni. 
    ''' </param> 
    ''' <remarks> 
    ''' La Stored Procedure in questione include extig per il supporto legacy di versioni del database precedenti.
    ''' </remarks> 
    Public Sub SPQueryRentadorMacroOrganizzazioneCreaOModifica(ByVal NomeServer As String, _
                                                               ByVal NomeDataBase As String, _
                                                               ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                               ByVal SIDMacroOrganizzazione As System.Guid, _
                                                               ByVal DescrizioneMacroOrganizzazione As String)

        ' The first call on the instance fixes the version for all methods.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Same four-way split as the flag methods. Below 3.0.0, 3.0.0 to 3.0.2, 3.0.3 to below
        ' 3.5.0, then 3.5.0 and later.
        Select Case VersioneRidottaDataBase_internal

            Case Is < New System.Version(3, 0, 0)
                Dim SP25 As New SP25(ConnectionTimeOut_internal)
                ' On databases below 3.0.0 the create-or-modify request maps to SP25's create
                ' procedure, without the rights-check flag.
                SP25.NuovaMacroOrganizzazione(NomeServer, NomeDataBase, SIDMacroOrganizzazione, DescrizioneMacroOrganizzazione)
                ImpostaValoriDiErrore(SP25.ErroreProcedura, SP25.DescrizioneErrore, SP25.NumeroErroreProcedura)

            Case New System.Version(3, 0, 0) To New System.Version(3, 0, 2)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorMacroOrganizzazioneCreaOModifica300(NomeServer, NomeDataBase, SIDMacroOrganizzazione, DescrizioneMacroOrganizzazione)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' Lower bound comes from the range case above. For example, 3.3.0 uses ...303.
            Case Is < New System.Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorMacroOrganizzazioneCreaOModifica303(NomeServer, NomeDataBase, SIDMacroOrganizzazione, DescrizioneMacroOrganizzazione)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' From 3.5.0 the rights-check flag is forwarded.
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                SP35.SPQueryRentadorMacroOrganizzazioneCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDMacroOrganizzazione, DescrizioneMacroOrganizzazione)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary> 
    ''' Elimina un raggruppamento di organizzazioni. 
    ''' </summary> 
    ''' <param name="NomeServer"> 
    ''' Specifica il nome dell'istanza di SQL Server a cui inviare la Stored Procedure. 
    ''' </param> 
    ''' <param name="NomeDataBase"> 
    ''' Specifica il nome del database. 
    ''' </param> 
    ''' <param name="SwTestaDirittiEsecuzione"> 
    ''' Specifica se verificare i diritti di esecuzione. 
    ''' </param> 
    ''' <param name="SIDMacroOrganizzazione"> 
    ''' Specifica lo SID del raggruppamento di organizzazioni da eliminare. 
    ''' </param> 
    ''' <remarks> 
    ''' La Stored Procedure in questione include extig per il supporto legacy di versioni del database precedenti.
    ''' </remarks> 
    Public Sub SPQueryRentadorMacroOrganizzazioneElimina(ByVal NomeServer As String, _
                                                         ByVal NomeDataBase As String, _
                                                         ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                         ByVal SIDMacroOrganizzazione As System.Guid)

        ' Version is read once per instance and then reused.
        If (VersioneRidottaDataBase_internal Is Nothing) Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New System.Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' First matching case wins, so reordering the cases changes which procedure older
        ' databases reach.
        Select Case VersioneRidottaDataBase_internal

            Case Is < New System.Version(3, 0, 0)
                Dim SP25 As New SP25(ConnectionTimeOut_internal)
                SP25.EliminaMacroOrganizzazione(NomeServer, NomeDataBase, SIDMacroOrganizzazione)
                ImpostaValoriDiErrore(SP25.ErroreProcedura, SP25.DescrizioneErrore, SP25.NumeroErroreProcedura)

            Case New System.Version(3, 0, 0) To New System.Version(3, 0, 2)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorMacroOrganizzazioneElimina300(NomeServer, NomeDataBase, SIDMacroOrganizzazione)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' 3.0.3 up to but not including 3.5.0.
            Case Is < New System.Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorMacroOrganizzazioneElimina303(NomeServer, NomeDataBase, SIDMacroOrganizzazione)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' 3.5.0 and any later version.
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                SP35.SPQueryRentadorMacroOrganizzazioneElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDMacroOrganizzazione)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub

#End Region

#Region " Metodi privati "

#End Region

End Class
