' Routes each maintenance request for Flag3 and Flag1 entries, service groups, enterprise
' services, object groups, hardware links, technical roles, workstations and WorkInfo types to the
' database procedure wrapper that fits the target database's version. Every public method follows
' the same sequence. It fills the cached full and reduced version through VersioneCompletaDatabase
' if none is stored yet, then picks a branch with Select Case on the reduced Version. It then
' builds a new SP25, SP30 or SP35 helper with ConnectionTimeOut_internal, calls the versioned
' procedure, and passes the helper's ErroreProcedura, DescrizioneErrore and NumeroErroreProcedura
' to ImpostaValoriDiErrore. The cached version is the only state that outlives a call, so the
' first call to detect it decides the branching for every later call. The two WorkInfo methods
' have no procedure from 3.5.0 on and record an error with number 0 instead of calling the
' database.
Imports System
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Xml.Linq

Partial Public Class SP


#Region " Variables "

#End Region


#Region " Public Methods "

    ''' <summary>
    ''' Creates or updates a Flag3 entry of an enterprise service. Below 3.5.0 the SP30 procedure
    ''' takes neither SwTestaDirittiEsecuzione nor SwDisabled, so both are ignored on those
    ''' databases.
    ''' </summary>
    Public Sub SPFlag3ServizioEnterpriseCreaOModifica(NomeServer As String, _
                                                       NomeDataBase As String, _
                                                       SwTestaDirittiEsecuzione As Boolean, _
                                                       SIDOrganizzazione As Guid, _
                                                       SIDFlag3ServizioEnterprise As Guid, _
                                                       DescrizioneFlag3ServizioEnterprise As String, _
                                                       SwDisabled As Boolean)



        ' Detection runs only while the reduced version is still Nothing. Once it is set,
        ' NomeServer and NomeDataBase play no part in choosing a branch, so a call naming another
        ' server or database still dispatches on the version found first.
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The full version is stored next to the reduced one. This method reads it only to
            ' build the reduced copy, and the Select below compares the reduced copy alone.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                           VersioneCompletaDataBase_internal.Minor, _
                                                           VersioneCompletaDataBase_internal.Build)
        End If

        ' System.Version overloads =, < and >, so these Case clauses compare part by part, not as
        ' text: 3.4.9 < 3.5.0 and 3.10.0 > 3.5.0.
        Select Case VersioneRidottaDataBase_internal

            ' Takes every version below 3.5.0, including those below 3.0.0. Unlike the
            ' service-group methods, this one has no separate 3.0.2 branch.
            Case Is < New Version(3, 5, 0)
                ' A new SP30 is created for this call and given ConnectionTimeOut_internal, so the
                ' error values read after the call come from this call's helper only.
                Dim objSP30 As New SP30(ConnectionTimeOut_internal)
                objSP30.SPFlag3ServizioEnterpriseCreaOModifica(NomeServer, _
                                                                                    NomeDataBase, _
                                                                                    SIDOrganizzazione, _
                                                                                    SIDFlag3ServizioEnterprise, _
                                                                                    DescrizioneFlag3ServizioEnterprise)
                ' The SP30 object exists only inside this branch, so its error values are read
                ' right after the call, before it goes out of scope. The same holds for every
                ' branch below.
                ImpostaValoriDiErrore(objSP30.ErroreProcedura, _
                                            objSP30.DescrizioneErrore, _
                                            objSP30.NumeroErroreProcedura)

            ' 3.5.0 and everything above it, including later versions with no branch of their own.
            Case Else
                Dim objSP35 As New SP35(ConnectionTimeOut_internal)
                ' The arguments follow this method's parameter list one to one, with
                ' SwTestaDirittiEsecuzione third and SwDisabled last. Both are Booleans, so
                ' swapping them would still compile and only change which flag the procedure
                ' receives.
                objSP35.SPFlag3ServizioEnterpriseCreaOModifica350(NomeServer, _
                                                                                            NomeDataBase, _
                                                                                            SwTestaDirittiEsecuzione, _
                                                                                            SIDOrganizzazione, _
                                                                                            SIDFlag3ServizioEnterprise, _
                                                                                            DescrizioneFlag3ServizioEnterprise, _
                                                                                            SwDisabled)
                ' The helper's flag, description and number are passed in that order, the same
                ' triple every database branch in this class uses to report the outcome of its
                ' call.
                ImpostaValoriDiErrore(objSP35.ErroreProcedura, _
                                            objSP35.DescrizioneErrore, _
                                            objSP35.NumeroErroreProcedura)

        End Select

    End Sub


    ''' <summary>
    ''' Deletes a Flag3 entry. The version split matches the create method, and
    ''' SwTestaDirittiEsecuzione only reaches the 3.5.0 procedure.
    ''' </summary>
    Public Sub SPFlag3ServizioEnterpriseElimina(NomeServer As String, _
                                                NomeDataBase As String, _
                                                SwTestaDirittiEsecuzione As Boolean, _
                                                SIDOrganizzazione As Guid, _
                                                SIDFlag3ServizioEnterprise As Guid)


        ' The version cache is shared by all methods of the instance. Whichever method runs first
        ' fixes the version that every later call dispatches on.
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Same lazy detection as in the create method. NomeServer and NomeDataBase are read
            ' here only when nothing is cached yet.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                           VersioneCompletaDataBase_internal.Minor, _
                                                           VersioneCompletaDataBase_internal.Build)
        End If

        ' Two clauses split the range at 3.5.0, so every reduced version reaches exactly one of
        ' the two delete procedures.
        Select Case VersioneRidottaDataBase_internal

            ' Every version below 3.5.0 uses the one SP30 delete procedure.
            Case Is < New Version(3, 5, 0)
                ' The helper is built with the same timeout as every other helper in this class
                ' and lives only in this branch.
                Dim objSP30 As New SP30(ConnectionTimeOut_internal)
                ' The organisation and Flag3 Guids alone identify the entry to delete on these
                ' databases. The rights flag the caller passed is not part of this call.
                objSP30.SPFlag3ServizioEnterpriseElimina(NomeServer, _
                                                                        NomeDataBase, _
                                                                        SIDOrganizzazione, _
                                                                        SIDFlag3ServizioEnterprise)
                ' The delete's error flag, description and number are passed on whether it
                ' succeeded or not. No other procedure is tried after a failure.
                ImpostaValoriDiErrore(objSP30.ErroreProcedura, _
                                            objSP30.DescrizioneErrore, _
                                            objSP30.NumeroErroreProcedura)

            ' 3.5.0, 3.5.1, 3.10.0 and 4.0.0 all land here, since none of them is below 3.5.0 by
            ' Version comparison.
            Case Else
                ' A new SP35 is created per call, with the same connection timeout the SP30 branch
                ' uses.
                Dim objSP35 As New SP35(ConnectionTimeOut_internal)
                ' The only path where SwTestaDirittiEsecuzione is passed on.
                objSP35.SPFlag3ServizioEnterpriseElimina350(NomeServer, _
                                                                                NomeDataBase, _
                                                                                SwTestaDirittiEsecuzione, _
                                                                                SIDOrganizzazione, _
                                                                                SIDFlag3ServizioEnterprise)
                ' The outcome of the 350 delete is handed on the same way as in the older branch.
                ImpostaValoriDiErrore(objSP35.ErroreProcedura, _
                                            objSP35.DescrizioneErrore, _
                                            objSP35.NumeroErroreProcedura)
        End Select

    End Sub

#End Region


#Region " Public Methods: procedure per la gestione dei Servizi Enterprise "

    ''' <summary>
    ''' Creates or updates a service group. There are three procedure sets: 302 for exactly 3.0.2,
    ''' 303 for any other version below 3.5.0, and 350 from 3.5.0 on.
    ''' </summary>
    Public Sub SPServiziEnterpriseGruppoDiServiziCreaOModifica(Server As String, _
                                                                DataBase As String, _
                                                                SwTestaDirittiEsecuzione As Boolean, _
                                                                Organizzazione As Guid, _
                                                                GruppoDiServizi As Guid, _
                                                                DescrizioneGruppo As String)

        ' The cached reduced version is reused when present. See the Flag3 method for why the
        ' revision is dropped.
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Server and DataBase matter only on the first call that finds the cache empty. Later
            ' calls reuse the stored version even if they name another database.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                            VersioneCompletaDataBase_internal.Minor, _
                                                            VersioneCompletaDataBase_internal.Build)
        End If

        ' Case clauses are tried top down and the first match wins, so the exact 3.0.2 test must
        ' stay above the below-3.5.0 range.
        Select Case VersioneRidottaDataBase_internal

            ' Exact match only. Moving the Case Is < New Version(3, 5, 0) clause above this one
            ' would send 3.0.2 databases to the 303 procedure.
            Case New Version(3, 0, 2)
                ' This SP30 instance serves only the 302 branch. Each branch creates its own
                ' helper.
                Dim objSP30_302 As New SP30(ConnectionTimeOut_internal)
                ' The 302 and 303 procedures take the same five arguments in the same order, and
                ' neither receives SwTestaDirittiEsecuzione.
                objSP30_302.SPServiziEnterpriseGruppoDiServiziCreaOModifica302(Server, _
                                                                                DataBase, _
                                                                                Organizzazione, _
                                                                                GruppoDiServizi, _
                                                                                DescrizioneGruppo)
                ' On a 3.0.2 database this is the only procedure attempted. If it reports an
                ' error, the 303 procedure is not tried as a fallback.
                ImpostaValoriDiErrore(objSP30_302.ErroreProcedura, _
                                            objSP30_302.DescrizioneErrore, _
                                            objSP30_302.NumeroErroreProcedura)

            ' Everything below 3.5.0 except 3.0.2: 3.0.0, 3.0.1 and 3.0.3 to 3.4.x, and versions
            ' below 3.0.0 as well.
            Case Is < New Version(3, 5, 0)
                ' Example: 3.0.1 does not equal 3.0.2 and is below 3.5.0, so it comes here, and so
                ' does 2.9.0. 3.0.2 itself never reaches this line, because the clause above took
                ' it.
                Dim objSP30_303 As New SP30(ConnectionTimeOut_internal)
                ' The argument list is identical to the 302 call, so only the procedure name
                ' separates the two branches.
                objSP30_303.SPServiziEnterpriseGruppoDiServiziCreaOModifica303(Server, _
                                                                                DataBase, _
                                                                                Organizzazione, _
                                                                                GruppoDiServizi, _
                                                                                DescrizioneGruppo)
                ' The 303 call's outcome is reported through the same three values as the other
                ' branches.
                ImpostaValoriDiErrore(objSP30_303.ErroreProcedura, _
                                            objSP30_303.DescrizioneErrore, _
                                            objSP30_303.NumeroErroreProcedura)

            ' From 3.5.0 on. SwTestaDirittiEsecuzione is passed here only.
            Case Else
                ' A new SP35 is created per call with the shared connection timeout.
                Dim objSP35 As New SP35(ConnectionTimeOut_internal)
                ' SwTestaDirittiEsecuzione sits third, between DataBase and Organizzazione, the
                ' same slot every 350 procedure in this class uses for it.
                objSP35.SPServiziEnterpriseGruppoDiServiziCreaOModifica350(Server, _
                                                                            DataBase, _
                                                                            SwTestaDirittiEsecuzione, _
                                                                            Organizzazione, _
                                                                            GruppoDiServizi, _
                                                                            DescrizioneGruppo)
                ' Hands the 350 procedure's error flag, description and number on to this object.
                ImpostaValoriDiErrore(objSP35.ErroreProcedura, _
                                            objSP35.DescrizioneErrore, _
                                            objSP35.NumeroErroreProcedura)
        End Select

    End Sub


    ''' <summary>
    ''' Deletes a service group, with the same three-way version split as the create method.
    ''' </summary>
    Public Sub SPServiziEnterpriseGruppoDiServiziElimina(Server As String, _
                                                        DataBase As String, _
                                                        SwTestaDirittiEsecuzione As Boolean, _
                                                        Organizzazione As Guid, _
                                                        GruppoDiServizi As Guid)

        ' Once any method has filled the cache, Server and DataBase are not consulted again for
        ' dispatch.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            ' Dropping the revision is what lets a 3.0.2.x database meet the exact 3.0.2 case
            ' below.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                            VersioneCompletaDataBase_internal.Minor, _
                                                            VersioneCompletaDataBase_internal.Build)
        End If

        ' Three branches: equal to 3.0.2, then below 3.5.0, then the rest. For example 3.0.2 goes
        ' to 302, 3.0.3 to 303, and 3.5.0 or 3.7.2 to 350.
        Select Case VersioneRidottaDataBase_internal

            ' Must stay before the range case below, for the same reason as in the create method.
            Case New Version(3, 0, 2)
                ' This helper serves only the exact 3.0.2 delete.
                Dim objSP30_302 As New SP30(ConnectionTimeOut_internal)
                ' Four arguments identify the group: server, database, organisation and group. No
                ' rights flag is passed.
                objSP30_302.SPServiziEnterpriseGruppoDiServiziElimina302(Server, _
                                                                        DataBase, _
                                                                        Organizzazione, _
                                                                        GruppoDiServizi)
                ' This result stands as reported. A failure here is not followed by the 303
                ' procedure.
                ImpostaValoriDiErrore(objSP30_302.ErroreProcedura, _
                                            objSP30_302.DescrizioneErrore, _
                                            objSP30_302.NumeroErroreProcedura)

            ' Covers every version below 3.5.0 other than 3.0.2.
            Case Is < New Version(3, 5, 0)
                ' Example: 3.4.0 is not 3.0.2 and is below 3.5.0, so it takes this branch.
                Dim objSP30_303 As New SP30(ConnectionTimeOut_internal)
                ' Same four arguments as the 302 delete, in the same order.
                objSP30_303.SPServiziEnterpriseGruppoDiServiziElimina303(Server, _
                                                                        DataBase, _
                                                                        Organizzazione, _
                                                                        GruppoDiServizi)
                ' The 303 delete's outcome is passed on as a flag, description and number.
                ImpostaValoriDiErrore(objSP30_303.ErroreProcedura, _
                                            objSP30_303.DescrizioneErrore, _
                                            objSP30_303.NumeroErroreProcedura)

            ' Every reduced version of 3.5.0 or above, for example 3.5.0 or 4.2.1.
            Case Else
                ' A new SP35 is created for this call with the shared timeout.
                Dim objSP35 As New SP35(ConnectionTimeOut_internal)
                ' SwTestaDirittiEsecuzione is only passed on from 3.5.0 on.
                objSP35.SPServiziEnterpriseGruppoDiServiziElimina350(Server, _
                                                                        DataBase, _
                                                                        SwTestaDirittiEsecuzione, _
                                                                        Organizzazione, _
                                                                        GruppoDiServizi)
                ' The 350 delete's outcome reaches this object the same way as in the older
                ' branches.
                ImpostaValoriDiErrore(objSP35.ErroreProcedura, _
                                            objSP35.DescrizioneErrore, _
                                            objSP35.NumeroErroreProcedura)
        End Select

    End Sub


    ''' <summary>
    ''' Creates or updates an enterprise service. Several inputs reach the 350 procedure only and
    ''' are dropped on older databases: TipoIcona, SwPublic, TipoGruppoSupporto1,
    ''' TipoGruppoSupporto2, Health, HealthTrigger, HealthDescription, CustomValues and
    ''' SwTestaDirittiEsecuzione.
    ''' </summary>
    Public Sub SPServiziEnterpriseServizioEnterpriseCreaOModifica(Server As String, _
                                                                                           DataBase As String, _
                                                                                           SwTestaDirittiEsecuzione As Boolean, _
                                                                                           Organizzazione As Guid, _
                                                                                           GruppoDiServizi As Guid, _
                                                                                           ServizioEnterprise As Guid, _
                                                                                           TipoIcona() As Byte, _
                                                                                           DescrizioneServizio As String, _
                                                                                           SwPublic As Boolean, _
                                                                                           CentroCosto As Guid, _
                                                                                           CentroSubCosto As Guid, _
                                                                                           CentroSubSubCosto As Guid, _
                                                                                           FornitoreSupporto As Guid, _
                                                                                           Contratto As Guid, _
                                                                                           Priorità As Guid, _
                                                                                           Copertura As Guid, _
                                                                                           AttivaAssistenza As Boolean, _
                                                                                           TipoGruppoSupporto1 As Guid, _
                                                                                           TipoGruppoSupporto2 As Guid, _
                                                                                           GruppoSupporto As Guid, _
                                                                                           PostazioneProprietario As Guid, _
                                                                                           Health As Byte, _
                                                                                           HealthTrigger As Byte, _
                                                                                           HealthDescription As String, _
                                                                                           Flag1ServizioEnterprise As Guid, _
                                                                                           NoteFlag1ServizioEnterprise As String, _
                                                                                           Flag2ServizioEnterprise As Guid, _
                                                                                           NoteFlag2ServizioEnterprise As String, _
                                                                                           Flag3ServizioEnterprise As Guid, _
                                                                                           NoteFlag3ServizioEnterprise As String, _
                                                                                           Note As String, _
                                                                                           CustomValues As XElement)

        ' The version is detected only if no earlier call on this object has cached it, and Server
        ' and DataBase are used only for that detection.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                            VersioneCompletaDataBase_internal.Minor, _
                                                            VersioneCompletaDataBase_internal.Build)
        End If

        ' The split is exactly 3.0.2, then the rest below 3.5.0, then 3.5.0 and above. The first
        ' match wins.
        Select Case VersioneRidottaDataBase_internal

            ' Exact 3.0.2. Tested before the range below, which would otherwise take it.
            Case New Version(3, 0, 2)
                ' The helper's name does not choose the procedure. The method called next does,
                ' and here that is the 302 one. The call passes 23 arguments against this method's
                ' 32 parameters.
                Dim objSP30_303 As New SP30(ConnectionTimeOut_internal)
                ' The 302 procedure takes its arguments in a different order from this method's
                ' parameter list. Contratto, Priorità and Copertura come before GruppoSupporto,
                ' FornitoreSupporto and PostazioneProprietario, with DescrizioneServizio and
                ' AttivaAssistenza after them. Most of these are Guids, so a swap still compiles
                ' and only writes values to the wrong columns. Keep the order matching the called
                ' method.
                objSP30_303.SPServiziEnterpriseServizioEnterpriseCreaOModifica302(Server, _
                                                                                    DataBase, _
                                                                                    Organizzazione, _
                                                                                    GruppoDiServizi, _
                                                                                    ServizioEnterprise, _
                                                                                    CentroCosto, _
                                                                                    CentroSubCosto, _
                                                                                    CentroSubSubCosto, _
                                                                                    Contratto, _
                                                                                    Priorità, _
                                                                                    Copertura, _
                                                                                    GruppoSupporto, _
                                                                                    FornitoreSupporto, _
                                                                                    PostazioneProprietario, _
                                                                                    DescrizioneServizio, _
                                                                                    AttivaAssistenza, _
                                                                                    Flag1ServizioEnterprise, _
                                                                                    NoteFlag1ServizioEnterprise, _
                                                                                    Flag2ServizioEnterprise, _
                                                                                    NoteFlag2ServizioEnterprise, _
                                                                                    Flag3ServizioEnterprise, _
                                                                                    NoteFlag3ServizioEnterprise, _
                                                                                    Note)
                ' The 302 procedure's outcome is passed on. No 303 attempt follows a failure.
                ImpostaValoriDiErrore(objSP30_303.ErroreProcedura, _
                                            objSP30_303.DescrizioneErrore, _
                                            objSP30_303.NumeroErroreProcedura)

            ' 3.0.0, 3.0.1, 3.0.3 to 3.4.x and anything below 3.0.0.
            Case Is < New Version(3, 5, 0)
                ' Example: 3.3.5 is not 3.0.2 and is below 3.5.0, so it comes here, and the same
                ' 23 arguments as in the 302 branch are passed.
                Dim objSP30_303 As New SP30(ConnectionTimeOut_internal)
                ' Same argument order as the 302 call above, not the order of this method's
                ' parameters.
                objSP30_303.SPServiziEnterpriseServizioEnterpriseCreaOModifica303(Server, _
                                                                                    DataBase, _
                                                                                    Organizzazione, _
                                                                                    GruppoDiServizi, _
                                                                                    ServizioEnterprise, _
                                                                                    CentroCosto, _
                                                                                    CentroSubCosto, _
                                                                                    CentroSubSubCosto, _
                                                                                    Contratto, _
                                                                                    Priorità, _
                                                                                    Copertura, _
                                                                                    GruppoSupporto, _
                                                                                    FornitoreSupporto, _
                                                                                    PostazioneProprietario, _
                                                                                    DescrizioneServizio, _
                                                                                    AttivaAssistenza, _
                                                                                    Flag1ServizioEnterprise, _
                                                                                    NoteFlag1ServizioEnterprise, _
                                                                                    Flag2ServizioEnterprise, _
                                                                                    NoteFlag2ServizioEnterprise, _
                                                                                    Flag3ServizioEnterprise, _
                                                                                    NoteFlag3ServizioEnterprise, _
                                                                                    Note)
                ' The 303 procedure's outcome is reported through the same three values.
                ImpostaValoriDiErrore(objSP30_303.ErroreProcedura, _
                                            objSP30_303.DescrizioneErrore, _
                                            objSP30_303.NumeroErroreProcedura)

            ' 3.5.0 and above.
            Case Else
                ' Every version of 3.5.0 or above lands here, and this is the only branch that
                ' uses all 32 parameters, including the icon bytes, the health values and the
                ' CustomValues XElement.
                Dim objSP35 As New SP35(ConnectionTimeOut_internal)
                ' This call follows the parameter order of this method one to one, unlike the 302
                ' and 303 calls.
                objSP35.SPServiziEnterpriseServizioEnterpriseCreaOModifica350(Server, _
                                                                                DataBase, _
                                                                                SwTestaDirittiEsecuzione, _
                                                                                Organizzazione, _
                                                                                GruppoDiServizi, _
                                                                                ServizioEnterprise, _
                                                                                TipoIcona, _
                                                                                DescrizioneServizio, _
                                                                                SwPublic, _
                                                                                CentroCosto, _
                                                                                CentroSubCosto, _
                                                                                CentroSubSubCosto, _
                                                                                FornitoreSupporto, _
                                                                                Contratto, _
                                                                                Priorità, _
                                                                                Copertura, _
                                                                                AttivaAssistenza, _
                                                                                TipoGruppoSupporto1, _
                                                                                TipoGruppoSupporto2, _
                                                                                GruppoSupporto, _
                                                                                PostazioneProprietario, _
                                                                                Health, _
                                                                                HealthTrigger, _
                                                                                HealthDescription, _
                                                                                Flag1ServizioEnterprise, _
                                                                                NoteFlag1ServizioEnterprise, _
                                                                                Flag2ServizioEnterprise, _
                                                                                NoteFlag2ServizioEnterprise, _
                                                                                Flag3ServizioEnterprise, _
                                                                                NoteFlag3ServizioEnterprise, _
                                                                                Note, _
                                                                                CustomValues)
                ' The 350 procedure's outcome is passed on to this object.
                ImpostaValoriDiErrore(objSP35.ErroreProcedura, _
                                            objSP35.DescrizioneErrore, _
                                            objSP35.NumeroErroreProcedura)
        End Select

    End Sub


    ''' <summary>
    ''' Deletes an enterprise service within its service group, with the same three-way version
    ''' split.
    ''' </summary>
    Public Sub SPServiziEnterpriseServizioEnterpriseElimina(Server As String, _
                                                            DataBase As String, _
                                                            SwTestaDirittiEsecuzione As Boolean, _
                                                            Organizzazione As Guid, _
                                                            GruppoDiServizi As Guid, _
                                                            ServizioEnterprise As Guid)


        ' The version is detected once. Server and DataBase feed detection only while the cache is
        ' empty.
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The full version is stored for the class. This method builds the reduced version
            ' from it and then dispatches on that.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                            VersioneCompletaDataBase_internal.Minor, _
                                                            VersioneCompletaDataBase_internal.Build)
        End If

        ' Three bands: exactly 3.0.2, other versions below 3.5.0, and 3.5.0 and above. Example:
        ' 2.9.9 goes to 303, and 3.5.1 goes to 350.
        Select Case VersioneRidottaDataBase_internal

            ' Exact 3.0.2, tested before the below-3.5.0 range.
            Case New Version(3, 0, 2)

                ' The helper name reads 303, but this branch calls the 302 delete. The method name
                ' on the next call decides what runs.
                Dim objSP30_303 As New SP30(ConnectionTimeOut_internal)
                ' Server, database and the organisation, group and service Guids identify the
                ' service. Five arguments in all, with no rights flag.
                objSP30_303.SPServiziEnterpriseServizioEnterpriseElimina302(Server, _
                                                                            DataBase, _
                                                                            Organizzazione, _
                                                                            GruppoDiServizi, ServizioEnterprise)
                ' The 302 delete's outcome stands alone. A failure here is not followed by the 303
                ' procedure.
                ImpostaValoriDiErrore(objSP30_303.ErroreProcedura, _
                                            objSP30_303.DescrizioneErrore, _
                                            objSP30_303.NumeroErroreProcedura)

            ' Any other version below 3.5.0.
            Case Is < New Version(3, 5, 0)

                ' A separate SP30 helper is created for the 303 branch, with the same timeout.
                Dim objSP30_303 As New SP30(ConnectionTimeOut_internal)
                ' Same five arguments as the 302 delete, in the same order.
                objSP30_303.SPServiziEnterpriseServizioEnterpriseElimina303(Server, _
                                                                            DataBase, _
                                                                            Organizzazione, _
                                                                            GruppoDiServizi, ServizioEnterprise)
                ' The 303 delete's result is handed on as a flag, description and number.
                ImpostaValoriDiErrore(objSP30_303.ErroreProcedura, _
                                            objSP30_303.DescrizioneErrore, _
                                            objSP30_303.NumeroErroreProcedura)

            ' 3.5.0 and above. SwTestaDirittiEsecuzione is only passed here.
            Case Else

                ' A new SP35 helper for versions of 3.5.0 and above.
                Dim objSP35 As New SP35(ConnectionTimeOut_internal)
                ' Six arguments, with SwTestaDirittiEsecuzione in the third slot. That is one more
                ' than the older deletes receive.
                objSP35.SPServiziEnterpriseServizioEnterpriseElimina350(Server, _
                                                                        DataBase, _
                                                                        SwTestaDirittiEsecuzione, _
                                                                        Organizzazione, _
                                                                        GruppoDiServizi, _
                                                                        ServizioEnterprise)
                ' The 350 delete's outcome reaches this object like the others.
                ImpostaValoriDiErrore(objSP35.ErroreProcedura, _
                                            objSP35.DescrizioneErrore, _
                                            objSP35.NumeroErroreProcedura)
        End Select

    End Sub


    ''' <summary>
    ''' Creates or updates an object group under an enterprise service. The Guids run from
    ''' organization down to object group, and each procedure set takes them in that order.
    ''' </summary>
    Public Sub SPServiziEnterpriseGruppoDiOggettiCreaOModifica(Server As String, _
                                                                DataBase As String, _
                                                                SwTestaDirittiEsecuzione As Boolean, _
                                                                Organizzazione As Guid, _
                                                                GruppoDiServizi As Guid, _
                                                                ServizioEnterprise As Guid, _
                                                                GruppoDiOggetti As Guid, _
                                                                DescrizioneGruppo As String)


        ' Detection again runs only on an empty cache. Otherwise the stored version decides the
        ' branch, whatever Server and DataBase name.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            ' Reducing 3.0.2.x to 3.0.2 makes the exact-match case below reachable for databases
            ' that report a revision.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                            VersioneCompletaDataBase_internal.Minor, _
                                                            VersioneCompletaDataBase_internal.Build)
        End If

        ' The exact 3.0.2 test comes first, so the range below only sees the other pre-3.5.0
        ' versions.
        Select Case VersioneRidottaDataBase_internal

            ' Exact 3.0.2.
            Case New Version(3, 0, 2)
                ' The helper for the exact 3.0.2 branch. Its name reads 303, but the procedure
                ' called is the 302 one.
                Dim objSP30_303 As New SP30(ConnectionTimeOut_internal)
                ' Seven arguments: server, database, then the organisation, service-group, service
                ' and object-group Guids, then the description.
                objSP30_303.SPServiziEnterpriseGruppoDiOggettiCreaOModifica302(Server, _
                                                                                DataBase, _
                                                                                Organizzazione, _
                                                                                GruppoDiServizi, _
                                                                                ServizioEnterprise, _
                                                                                GruppoDiOggetti, _
                                                                                DescrizioneGruppo)
                ' The 302 procedure's outcome is passed on. No other procedure is tried after a
                ' failure.
                ImpostaValoriDiErrore(objSP30_303.ErroreProcedura, _
                                            objSP30_303.DescrizioneErrore, _
                                            objSP30_303.NumeroErroreProcedura)


            ' Every other version below 3.5.0.
            Case Is < New Version(3, 5, 0)
                ' Example: 3.1.0 is not 3.0.2 and is below 3.5.0, so it takes this branch.
                Dim objSP30_303 As New SP30(ConnectionTimeOut_internal)
                ' Same seven arguments as the 302 call, in the same order.
                objSP30_303.SPServiziEnterpriseGruppoDiOggettiCreaOModifica303(Server, _
                                                                                DataBase, _
                                                                                Organizzazione, _
                                                                                GruppoDiServizi, _
                                                                                ServizioEnterprise, _
                                                                                GruppoDiOggetti, _
                                                                                DescrizioneGruppo)
                ' The 303 procedure's result is reported through the same three values.
                ImpostaValoriDiErrore(objSP30_303.ErroreProcedura, _
                                            objSP30_303.DescrizioneErrore, _
                                            objSP30_303.NumeroErroreProcedura)

            ' From 3.5.0 on, the only path given SwTestaDirittiEsecuzione.
            Case Else
                ' A new SP35 helper is created per call with the shared timeout.
                Dim objSP35 As New SP35(ConnectionTimeOut_internal)
                ' Eight arguments, with the caller's SwTestaDirittiEsecuzione inserted third and
                ' the rest in the same order as the older calls.
                objSP35.SPServiziEnterpriseGruppoDiOggettiCreaOModifica350(Server, _
                                                                            DataBase, _
                                                                            SwTestaDirittiEsecuzione, _
                                                                            Organizzazione, _
                                                                            GruppoDiServizi, _
                                                                            ServizioEnterprise, _
                                                                            GruppoDiOggetti, _
                                                                            DescrizioneGruppo)
                ' The 350 procedure's outcome reaches this object.
                ImpostaValoriDiErrore(objSP35.ErroreProcedura, _
                                            objSP35.DescrizioneErrore, _
                                            objSP35.NumeroErroreProcedura)
        End Select

    End Sub


    ''' <summary>
    ''' Deletes an object group. This method has no SwTestaDirittiEsecuzione parameter, so the 3.5.0
    ''' path always gets False for it.
    ''' </summary>
    Public Sub SPServiziEnterpriseGruppoDiOggettiElimina(Server As String, _
                                                        DataBase As String, _
                                                        Organizzazione As Guid, _
                                                        GruppoDiServizi As Guid, _
                                                        ServizioEnterprise As Guid, _
                                                        GruppoDiOggetti As Guid)


        ' On first use the version comes from Server and DataBase. Later calls reuse the cached
        ' value.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            ' The three-part rebuild lets a 3.0.2.x database equal the New Version(3, 0, 2)
            ' literal below.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                            VersioneCompletaDataBase_internal.Minor, _
                                                            VersioneCompletaDataBase_internal.Build)
        End If

        ' The split matches the create method: exactly 3.0.2, then the rest below 3.5.0, then
        ' 3.5.0 and above.
        Select Case VersioneRidottaDataBase_internal

            ' Exact 3.0.2, tested before the range.
            Case New Version(3, 0, 2)
                ' This SP30 helper is used only for the exact 3.0.2 delete.
                Dim objSP30_303 As New SP30(ConnectionTimeOut_internal)
                ' Six arguments identify the object group, from server and database down to its
                ' own Guid.
                objSP30_303.SPServiziEnterpriseGruppoDiOggettiElimina302(Server, _
                                                                        DataBase, _
                                                                        Organizzazione, _
                                                                        GruppoDiServizi, _
                                                                        ServizioEnterprise, _
                                                                        GruppoDiOggetti)
                ' The 302 delete's outcome is passed on as it stands.
                ImpostaValoriDiErrore(objSP30_303.ErroreProcedura, _
                                            objSP30_303.DescrizioneErrore, _
                                            objSP30_303.NumeroErroreProcedura)

            ' Any other version below 3.5.0.
            Case Is < New Version(3, 5, 0)
                ' Example: 3.0.0 and 3.4.2 both come here, being below 3.5.0 and not equal to
                ' 3.0.2.
                Dim objSP30_303 As New SP30(ConnectionTimeOut_internal)
                ' Same six arguments as the 302 delete.
                objSP30_303.SPServiziEnterpriseGruppoDiOggettiElimina303(Server, _
                                                                        DataBase, _
                                                                        Organizzazione, _
                                                                        GruppoDiServizi, _
                                                                        ServizioEnterprise, _
                                                                        GruppoDiOggetti)
                ' The 303 delete's result is reported through the shared error values.
                ImpostaValoriDiErrore(objSP30_303.ErroreProcedura, _
                                            objSP30_303.DescrizioneErrore, _
                                            objSP30_303.NumeroErroreProcedura)

            Case Else
                ' A new SP35 helper for this call, with the same timeout.
                Dim objSP35 As New SP35(ConnectionTimeOut_internal)
                ' The literal False fills the SwTestaDirittiEsecuzione slot, since no caller value
                ' exists for it.
                objSP35.SPServiziEnterpriseGruppoDiOggettiElimina350(Server, _
                                                                    DataBase, _
                                                                    False, _
                                                                    Organizzazione, _
                                                                    GruppoDiServizi, _
                                                                    ServizioEnterprise, _
                                                                    GruppoDiOggetti)
                ' The 350 delete's outcome is passed on.
                ImpostaValoriDiErrore(objSP35.ErroreProcedura, _
                                            objSP35.DescrizioneErrore, _
                                            objSP35.NumeroErroreProcedura)
        End Select

    End Sub


    ''' <summary>
    ''' Links a hardware item to an object group. There is no SwTestaDirittiEsecuzione parameter, so
    ''' the 3.5.0 path always passes False.
    ''' </summary>
    Public Sub SPServiziEnterpriseOggettoHardwareAggiungi(Server As String, _
                                                            DataBase As String, _
                                                            Organizzazione As Guid, _
                                                            GruppoDiServizi As Guid, _
                                                            ServizioEnterprise As Guid, _
                                                            GruppoDiOggetti As Guid, _
                                                            Hardware As Guid)

        ' Detection runs only on an empty cache, so Server and DataBase choose the branch only if
        ' this is the first versioned call on the object.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                            VersioneCompletaDataBase_internal.Minor, _
                                                            VersioneCompletaDataBase_internal.Build)
        End If

        ' The first match wins: exactly 3.0.2, then below 3.5.0, then the rest.
        Select Case VersioneRidottaDataBase_internal

            ' Exact 3.0.2.
            Case New Version(3, 0, 2)

                ' The helper for the exact 3.0.2 branch. The procedure is chosen by the method
                ' called next, not by the variable's name.
                Dim objSP30_303 As New SP30(ConnectionTimeOut_internal)
                ' Seven arguments: server, database, then the organisation, service-group, service
                ' and object-group Guids, then the hardware Guid.
                objSP30_303.SPServiziEnterpriseOggettoHardwareAggiungi302(Server, _
                                                                            DataBase, _
                                                                            Organizzazione, _
                                                                            GruppoDiServizi, _
                                                                            ServizioEnterprise, _
                                                                            GruppoDiOggetti, _
                                                                            Hardware)
                ' The 302 procedure's outcome is handed on. A failure does not lead to a 303
                ' attempt.
                ImpostaValoriDiErrore(objSP30_303.ErroreProcedura, _
                                            objSP30_303.DescrizioneErrore, _
                                            objSP30_303.NumeroErroreProcedura)

            ' Any other version below 3.5.0.
            Case Is < New Version(3, 5, 0)

                ' Example: 3.2.0 and 2.5.0 both reach this branch.
                Dim objSP30_303 As New SP30(ConnectionTimeOut_internal)
                ' The arguments match the 302 call one to one.
                objSP30_303.SPServiziEnterpriseOggettoHardwareAggiungi303(Server, _
                                                                            DataBase, _
                                                                            Organizzazione, _
                                                                            GruppoDiServizi, _
                                                                            ServizioEnterprise, _
                                                                            GruppoDiOggetti, _
                                                                            Hardware)
                ' The 303 procedure's outcome is passed on as a flag, description and number.
                ImpostaValoriDiErrore(objSP30_303.ErroreProcedura, _
                                            objSP30_303.DescrizioneErrore, _
                                            objSP30_303.NumeroErroreProcedura)

            ' 3.5.0 and above.
            Case Else

                ' A new SP35 helper for 3.5.0 and above, built with the shared timeout.
                Dim objSP35 As New SP35(ConnectionTimeOut_internal)
                ' False goes in the SwTestaDirittiEsecuzione position, the third argument.
                objSP35.SPServiziEnterpriseOggettoHardwareAggiungi350(Server, _
                                                                        DataBase, _
                                                                        False, _
                                                                        Organizzazione, _
                                                                        GruppoDiServizi, _
                                                                        ServizioEnterprise, _
                                                                        GruppoDiOggetti, _
                                                                        Hardware)
                ' The 350 procedure's outcome reaches this object the same way as in the other
                ' branches.
                ImpostaValoriDiErrore(objSP35.ErroreProcedura, _
                                            objSP35.DescrizioneErrore, _
                                            objSP35.NumeroErroreProcedura)


        End Select

    End Sub

    ''' <summary>
    ''' Removes a hardware link from an object group. It mirrors the add method, including the fixed
    ''' False on the 3.5.0 path.
    ''' </summary>
    Public Sub SPServiziEnterpriseOggettoHardwareRimuovi(Server As String, _
                                                         DataBase As String, _
                                                         Organizzazione As Guid, _
                                                         GruppoDiServizi As Guid, _
                                                         ServizioEnterprise As Guid, _
                                                         GruppoDiOggetti As Guid, _
                                                         Hardware As Guid)

        ' As in the add method, the version comes from Server and DataBase only when nothing is
        ' cached.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                            VersioneCompletaDataBase_internal.Minor, _
                                                            VersioneCompletaDataBase_internal.Build)
        End If

        ' The 3.0.2 test must stay ahead of the below-3.5.0 range.
        Select Case VersioneRidottaDataBase_internal

            ' Exact 3.0.2.
            Case New Version(3, 0, 2)

                ' This helper serves the exact 3.0.2 removal only.
                Dim objSP30_302 As New SP30(ConnectionTimeOut_internal)
                ' Same seven arguments as the add method's 302 call, ending with the hardware Guid
                ' to unlink.
                objSP30_302.SPServiziEnterpriseOggettoHardwareRimuovi302(Server, _
                                                                         DataBase, _
                                                                         Organizzazione, _
                                                                         GruppoDiServizi, _
                                                                         ServizioEnterprise, _
                                                                         GruppoDiOggetti, _
                                                                         Hardware)
                ' The 302 removal's outcome is passed on. No fallback procedure runs after a
                ' failure.
                ImpostaValoriDiErrore(objSP30_302.ErroreProcedura, _
                                            objSP30_302.DescrizioneErrore, _
                                            objSP30_302.NumeroErroreProcedura)

            ' Any other version below 3.5.0.
            Case Is < New Version(3, 5, 0)

                ' Despite its 302 name, this helper calls the 303 removal. Only the method name
                ' decides which procedure runs.
                Dim objSP30_302 As New SP30(ConnectionTimeOut_internal)
                ' Example: a 3.0.5 database reaches this call. The arguments match the 302
                ' removal.
                objSP30_302.SPServiziEnterpriseOggettoHardwareRimuovi303(Server, _
                                                                         DataBase, _
                                                                         Organizzazione, _
                                                                         GruppoDiServizi, _
                                                                         ServizioEnterprise, _
                                                                         GruppoDiOggetti, _
                                                                         Hardware)
                ' The 303 removal's outcome is reported through the same three values.
                ImpostaValoriDiErrore(objSP30_302.ErroreProcedura, _
                                            objSP30_302.DescrizioneErrore, _
                                            objSP30_302.NumeroErroreProcedura)


            ' 3.5.0 and above.
            Case Else

                ' A new SP35 helper is created for 3.5.0 and above.
                Dim objSP35 As New SP35(ConnectionTimeOut_internal)
                ' The third argument is the fixed False, because this method takes no
                ' SwTestaDirittiEsecuzione.
                objSP35.SPServiziEnterpriseOggettoHardwareRimuovi350(Server, _
                                                                    DataBase, _
                                                                    False, _
                                                                    Organizzazione, _
                                                                    GruppoDiServizi, _
                                                                    ServizioEnterprise, _
                                                                    GruppoDiOggetti, _
                                                                    Hardware)
                ' The 350 removal's outcome is passed on.
                ImpostaValoriDiErrore(objSP35.ErroreProcedura, _
                                            objSP35.DescrizioneErrore, _
                                            objSP35.NumeroErroreProcedura)
        End Select

    End Sub

    ''' <summary>
    ''' Creates or updates a technical role under an enterprise service. There is no
    ''' SwTestaDirittiEsecuzione parameter, so False is always passed.
    ''' </summary>
    Public Sub SPServiziEnterpriseRuoloTecnicoCreaOModifica(Server As String, _
                                                            DataBase As String, _
                                                            Organizzazione As Guid, _
                                                            GruppoDiServizi As Guid, _
                                                            ServizioEnterprise As Guid, _
                                                            RuoloTecnico As Guid, _
                                                            DescrizioneRuoloTecnico As String)

        ' Detection still runs and fills the cache even though the Select below has a single
        ' branch. A later call to another method on the instance relies on that cached value.
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Detection depends on Server and DataBase only when the cache is empty. The stored
            ' value has no effect on this method's own dispatch.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            ' The reduced version is built as in every other method, though the single branch
            ' below accepts any value.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                            VersioneCompletaDataBase_internal.Minor, _
                                                            VersioneCompletaDataBase_internal.Build)
        End If

        ' Only Case Else is present, so every detected version goes to the 350 procedure,
        ' including versions below 3.5.0.
        Select Case VersioneRidottaDataBase_internal

            ' Example: a 3.0.2 database reduces to 3.0.2 and still comes here, since no other Case
            ' exists.
            Case Else

                ' A new SP35 helper is created per call, built with the shared timeout.
                Dim objSP35 As New SP35(ConnectionTimeOut_internal)
                ' False fills the SwTestaDirittiEsecuzione slot.
                objSP35.SPServiziEnterpriseRuoloTecnicoCreaOModifica350(Server, _
                                                                        DataBase, _
                                                                        False, _
                                                                        Organizzazione, _
                                                                        GruppoDiServizi, _
                                                                        ServizioEnterprise, _
                                                                        RuoloTecnico, _
                                                                        DescrizioneRuoloTecnico)
                ' The 350 procedure's outcome is passed on, even when this procedure was called on
                ' a database below 3.5.0.
                ImpostaValoriDiErrore(objSP35.ErroreProcedura, _
                                            objSP35.DescrizioneErrore, _
                                            objSP35.NumeroErroreProcedura)
        End Select

    End Sub


    ''' <summary>
    ''' Deletes a technical role. Unlike the create method, this one passes the caller's
    ''' SwTestaDirittiEsecuzione through.
    ''' </summary>
    Public Sub SPServiziEnterpriseRuoloTecnicoElimina(Server As String, _
                                                      DataBase As String, _
                                                      SwTestaDirittiEsecuzione As Boolean, _
                                                      Organizzazione As Guid, _
                                                      GruppoDiServizi As Guid, _
                                                      ServizioEnterprise As Guid, _
                                                      RuoloTecnico As Guid)


        ' Filling the cache here affects later calls that do have several branches. This method's
        ' own dispatch does not depend on it.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            ' The three-part rebuild runs as elsewhere. Under the lone Case Else below, its value
            ' has no effect on which procedure runs.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                            VersioneCompletaDataBase_internal.Minor, _
                                                            VersioneCompletaDataBase_internal.Build)
        End If

        ' The single Case Else sends every version to the 350 procedure.
        Select Case VersioneRidottaDataBase_internal

            ' Example: 2.9.0, 3.0.2 and 3.6.0 all reach this branch.
            Case Else

                ' A new SP35 helper is created per call with the shared timeout.
                Dim objSP35 As New SP35(ConnectionTimeOut_internal)
                ' Seven arguments, with SwTestaDirittiEsecuzione third and the technical role's
                ' Guid last.
                objSP35.SPServiziEnterpriseRuoloTecnicoElimina350(Server, _
                                                                    DataBase, _
                                                                    SwTestaDirittiEsecuzione, _
                                                                    Organizzazione, _
                                                                    GruppoDiServizi, _
                                                                    ServizioEnterprise, _
                                                                    RuoloTecnico)
                ' The 350 delete's error flag, description and number are passed on.
                ImpostaValoriDiErrore(objSP35.ErroreProcedura, _
                                            objSP35.DescrizioneErrore, _
                                            objSP35.NumeroErroreProcedura)
        End Select

    End Sub


    ''' <summary>
    ''' Adds a workstation to a technical role of an enterprise service.
    ''' </summary>
    Public Sub SPServiziEnterprisePostazioneAggiungi(Server As String, _
                                                     DataBase As String, _
                                                     SwTestaDirittiEsecuzione As Boolean, _
                                                     Organizzazione As Guid, _
                                                     GruppoDiServizi As Guid, _
                                                     ServizioEnterprise As Guid, _
                                                     RuoloTecnico As Guid, _
                                                     Postazione As Guid)

        ' The version is detected only on an empty cache. It matters here only for later calls to
        ' other methods.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            ' The rebuild keeps Major, Minor and Build. Since the Select below has one branch, the
            ' result does not change what this method calls.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                            VersioneCompletaDataBase_internal.Minor, _
                                                            VersioneCompletaDataBase_internal.Build)
        End If

        ' Single branch: every version goes to the 350 procedure.
        Select Case VersioneRidottaDataBase_internal

            ' Example: a 3.0.0 database and a 4.0.0 database both come here.
            Case Else

                ' A new SP35 helper is created per call, with the shared timeout.
                Dim objSP35 As New SP35(ConnectionTimeOut_internal)
                ' Eight arguments, ending with the technical role and workstation Guids that
                ' identify the link to add.
                objSP35.SPServiziEnterprisePostazioneAggiungi350(Server, _
                                                                 DataBase, _
                                                                 SwTestaDirittiEsecuzione, _
                                                                 Organizzazione, _
                                                                 GruppoDiServizi, _
                                                                 ServizioEnterprise, _
                                                                 RuoloTecnico, _
                                                                 Postazione)
                ' The 350 procedure's outcome is handed on to this object.
                ImpostaValoriDiErrore(objSP35.ErroreProcedura, _
                                            objSP35.DescrizioneErrore, _
                                            objSP35.NumeroErroreProcedura)
        End Select

    End Sub


    ''' <summary>
    ''' Removes a workstation from a technical role. Its arguments match the add method one to one.
    ''' </summary>
    Public Sub SPServiziEnterprisePostazioneRimuovi(Server As String, _
                                                    DataBase As String, _
                                                    SwTestaDirittiEsecuzione As Boolean, _
                                                    Organizzazione As Guid, _
                                                    GruppoDiServizi As Guid, _
                                                    ServizioEnterprise As Guid, _
                                                    RuoloTecnico As Guid, _
                                                    Postazione As Guid)


        ' Detection runs only on an empty cache, as in the add method.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            ' The reduced version is stored for later calls. This method's single branch does not
            ' look at it.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                            VersioneCompletaDataBase_internal.Minor, _
                                                            VersioneCompletaDataBase_internal.Build)
        End If

        ' Single branch: every version goes to the 350 procedure.
        Select Case VersioneRidottaDataBase_internal

            ' Any reduced version matches, for example 3.0.2 or 3.5.0.
            Case Else

                ' A new SP35 helper is created per call with the shared timeout.
                Dim objSP35 As New SP35(ConnectionTimeOut_internal)
                ' Eight arguments in the same order as the add call, so a workstation added with a
                ' given role Guid is removed by passing the same values here.
                objSP35.SPServiziEnterprisePostazioneRimuovi350(Server, _
                                                                DataBase, _
                                                                SwTestaDirittiEsecuzione, _
                                                                Organizzazione, _
                                                                GruppoDiServizi, _
                                                                ServizioEnterprise, _
                                                                RuoloTecnico, _
                                                                Postazione)
                ' The removal's outcome is passed on as a flag, description and number.
                ImpostaValoriDiErrore(objSP35.ErroreProcedura, _
                                            objSP35.DescrizioneErrore, _
                                            objSP35.NumeroErroreProcedura)
        End Select

    End Sub


#End Region


#Region " Public Methods: Procedure per la gestione dei tipi WorkInfo "

    ''' <summary>
    ''' Creates or updates a WorkInfo type. Only SP30 procedures are used: 302 for exactly 3.0.2 and
    ''' 303 for other versions below 3.5.0.
    ''' </summary>
    Public Sub SPTipoWorkInfoCreaOModifica(ByVal Server As String, _
                                                    ByVal DataBase As String, _
                                                    ByVal Organizzazione As Guid, _
                                                    ByVal WorkInfo As Guid, _
                                                    ByVal Descrizione As String)

        ' On first use the version is read from Server and DataBase, then cached for this and
        ' later calls.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                            VersioneCompletaDataBase_internal.Minor, _
                                                            VersioneCompletaDataBase_internal.Build)
        End If

        ' The exact 3.0.2 test comes first, so the range below only takes the other versions.
        Select Case VersioneRidottaDataBase_internal

            ' Exact 3.0.2.
            Case New Version(3, 0, 2)

                ' A new SP30 helper for the exact 3.0.2 branch.
                Dim objSP30 As New SP30(ConnectionTimeOut_internal)
                ' Five arguments: server, database, the organisation and WorkInfo Guids, and the
                ' description.
                objSP30.SPTipoWorkInfoCreaOModifica302(Server, _
                                                        DataBase, _
                                                        Organizzazione, _
                                                        WorkInfo, _
                                                        Descrizione)
                ' The 302 procedure's outcome is passed on. No 303 attempt follows a failure.
                ImpostaValoriDiErrore(objSP30.ErroreProcedura, _
                                            objSP30.DescrizioneErrore, _
                                            objSP30.NumeroErroreProcedura)

            ' 3.0.0, 3.0.1, 3.0.3 to 3.4.x and anything below 3.0.0.
            Case Is < New Version(3, 5, 0)

                ' A separate SP30 helper for the other versions below 3.5.0.
                Dim objSP30 As New SP30(ConnectionTimeOut_internal)
                ' Same five arguments as the 302 call.
                objSP30.SPTipoWorkInfoCreaOModifica303(Server, _
                                                        DataBase, _
                                                        Organizzazione, _
                                                        WorkInfo, _
                                                        Descrizione)
                ' The 303 procedure's outcome is reported through the same three values.
                ImpostaValoriDiErrore(objSP30.ErroreProcedura, _
                                            objSP30.DescrizioneErrore, _
                                            objSP30.NumeroErroreProcedura)

            ' The procedure was dropped at 3.5.0.
            Case Else
                ' No helper is created and no database call is made. The error flag is True, the
                ' number is 0 and the message comes from the project resources. Example: on a
                ' 3.5.0 or 4.1.2 database, callers see this error and Organizzazione, WorkInfo and
                ' Descrizione are left unused.
                ImpostaValoriDiErrore(True, My.Resources.Procedura_non_disponibile_per_questa_versione, 0)

        End Select

    End Sub


    ''' <summary>
    ''' Deletes a WorkInfo type, with the same version bands as the create method.
    ''' </summary>
    Public Sub SPTipoWorkInfoElimina(ByVal Server As String, _
                                     ByVal DataBase As String, _
                                     ByVal Organizzazione As Guid, _
                                     ByVal WorkInfo As Guid)

        ' The version comes from Server and DataBase only while nothing is cached.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            ' Reduction lets a 3.0.2.x database equal the exact case below.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                            VersioneCompletaDataBase_internal.Minor, _
                                                            VersioneCompletaDataBase_internal.Build)
        End If

        ' The same three bands as the create method: exactly 3.0.2, other versions below 3.5.0,
        ' and 3.5.0 and above with no procedure.
        Select Case VersioneRidottaDataBase_internal

            ' Exact 3.0.2, tested before the range.
            Case New Version(3, 0, 2)

                ' The helper for the 302 delete only.
                Dim objSP30 As New SP30(ConnectionTimeOut_internal)
                ' Four arguments identify the WorkInfo type: server, database, organisation Guid
                ' and WorkInfo Guid.
                objSP30.SPTipoWorkInfoElimina302(Server, _
                                                DataBase, _
                                                Organizzazione, _
                                                WorkInfo)
                ' The 302 delete's result stands. A failure does not lead to the 303 procedure.
                ImpostaValoriDiErrore(objSP30.ErroreProcedura, _
                                            objSP30.DescrizioneErrore, _
                                            objSP30.NumeroErroreProcedura)

            ' Any other version below 3.5.0.
            Case Is < New Version(3, 5, 0)

                ' Example: 3.0.1 and 3.4.0 reach this helper.
                Dim objSP30 As New SP30(ConnectionTimeOut_internal)
                ' Same four arguments as the 302 delete.
                objSP30.SPTipoWorkInfoElimina303(Server, _
                                                DataBase, _
                                                Organizzazione, _
                                                WorkInfo)
                ' The 303 delete's outcome is passed on as a flag, description and number.
                ImpostaValoriDiErrore(objSP30.ErroreProcedura, _
                                            objSP30.DescrizioneErrore, _
                                            objSP30.NumeroErroreProcedura)

            ' The procedure was dropped at 3.5.0.
            Case Else
                ' The same fixed error as the create method: True, the resource message and number
                ' 0, with no database call. A 3.5.0 database therefore never deletes a WorkInfo
                ' type through this method.
                ImpostaValoriDiErrore(True, My.Resources.Procedura_non_disponibile_per_questa_versione, 0)

        End Select

    End Sub

#End Region


#Region " Public Methods: Procedure per la gestione delle tabelle di configurazione "


    ''' <summary>
    ''' Creates or updates a Flag1 entry. It has four version bands: below 3.0.0, 3.0.0 to 3.0.2,
    ''' 3.0.3 to 3.4.x, and 3.5.0 and above. Only the last band uses SwTestaDirittiEsecuzione and
    ''' SwDisabled.
    ''' </summary>
    Public Sub SPFlag1CreaOModifica(NomeServer As String,
                                  NomeDataBase As String,
                                  SwTestaDirittiEsecuzione As Boolean,
                                  SIDOrganizzazione As Guid,
                                  SIDFlag1 As Guid,
                                  DescrizioneFlag1 As String,
                                  SwDisabled As Boolean)

        ' The version is detected from NomeServer and NomeDataBase only if no earlier call has
        ' cached it.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major,
                                                           VersioneCompletaDataBase_internal.Minor,
                                                           VersioneCompletaDataBase_internal.Build)
        End If


        ' The bands are tested top down, and each later Case only sees versions the earlier ones
        ' let through.
        Select Case VersioneRidottaDataBase_internal

            ' Databases below 3.0.0 go to SP25 NuovoFlag1, which takes neither
            ' SwTestaDirittiEsecuzione nor SwDisabled.
            Case Is < New Version(3, 0, 0)

                ' SP25 is used only in this band. Its helper gets the same timeout as the SP30 and
                ' SP35 helpers.
                Dim objSP25_183 As New SP25(ConnectionTimeOut_internal)
                ' Five arguments: server, database, organisation, the Flag1 Guid and its
                ' description. Example: 2.5.0 or 0.9.0 reach this call.
                objSP25_183.NuovoFlag1(NomeServer,
                                  NomeDataBase,
                                  SIDOrganizzazione,
                                  SIDFlag1,
                                  DescrizioneFlag1)

                ' NuovoFlag1's outcome is passed on like every SP30 and SP35 result.
                ImpostaValoriDiErrore(objSP25_183.ErroreProcedura,
                                           objSP25_183.DescrizioneErrore,
                                           objSP25_183.NumeroErroreProcedura)

            ' Case ... To ... includes both ends, so 3.0.0, 3.0.1 and 3.0.2 all land here.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)

                ' A new SP30 helper for the 3.0.0 to 3.0.2 band.
                Dim objSP30_300 As New SP30(ConnectionTimeOut_internal)
                ' Example: 3.0.0, 3.0.1 and 3.0.2 all call the 300 procedure with these five
                ' arguments.
                objSP30_300.SPFlag1CreaOModifica300(NomeServer,
                                                    NomeDataBase,
                                                    SIDOrganizzazione,
                                                    SIDFlag1,
                                                    DescrizioneFlag1)

                ' The 300 procedure's outcome is passed on. No later band is tried after a
                ' failure.
                ImpostaValoriDiErrore(objSP30_300.ErroreProcedura,
                                      objSP30_300.DescrizioneErrore,
                                      objSP30_300.NumeroErroreProcedura)

            ' Reached only by versions above 3.0.2 and below 3.5.0, because everything lower
            ' matched earlier.
            Case Is < New Version(3, 5, 0)

                ' A separate SP30 helper for the 303 band, built with the same timeout.
                Dim objSP30_300 As New SP30(ConnectionTimeOut_internal)
                ' Example: 3.0.3 and 3.4.9 reach the 303 procedure. The arguments match the 300
                ' call.
                objSP30_300.SPFlag1CreaOModifica303(NomeServer,
                                                    NomeDataBase,
                                                    SIDOrganizzazione,
                                                    SIDFlag1,
                                                    DescrizioneFlag1)

                ' The 303 procedure's outcome is reported through the same three values.
                ImpostaValoriDiErrore(objSP30_300.ErroreProcedura,
                                      objSP30_300.DescrizioneErrore,
                                      objSP30_300.NumeroErroreProcedura)

            ' 3.5.0 and above, the only band that passes SwTestaDirittiEsecuzione and SwDisabled
            ' to the database.
            Case Else

                ' A new SP35 helper for 3.5.0 and above, for example 3.5.0 or 3.8.1.
                Dim objSP35 As New SP35(ConnectionTimeOut_internal)
                ' Seven arguments, with SwTestaDirittiEsecuzione third and SwDisabled last. Both
                ' are Booleans, so their order has to match the called method exactly.
                objSP35.SPFlag1CreaOModifica350(NomeServer,
                                                    NomeDataBase,
                                                    SwTestaDirittiEsecuzione,
                                                    SIDOrganizzazione,
                                                    SIDFlag1,
                                                    DescrizioneFlag1,
                                                    SwDisabled)

                ' The 350 procedure's error flag, description and number are passed on to this
                ' object.
                ImpostaValoriDiErrore(objSP35.ErroreProcedura,
                                           objSP35.DescrizioneErrore,
                                           objSP35.NumeroErroreProcedura)
        End Select

    End Sub

#End Region


End Class
