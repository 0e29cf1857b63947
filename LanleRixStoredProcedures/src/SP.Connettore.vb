' Routes each connector and service operation to the stored-procedure wrapper that matches the
' schema version of the target database: SP25 below 3.0.0, SP30 from 3.0.0 to below 3.5.0, and
' SP35 from 3.5.0 on. Each public method first fills the shared reduced version
' (major.minor.build) if it is still empty, reading it once from the database. It then picks a
' branch with Select Case on that Version and creates a fresh wrapper that carries the shared
' connection timeout. After the wrapper's call, its error flag, description and number are copied
' onto this instance through ImpostaValoriDiErrore, which is how callers see a failure. Methods
' that have only a Case Else use SP35 for every version, while the component methods have no case
' at or above 3.5.0.
Partial Public Class SP

    ''' <summary>
    ''' Forwards a log removal to the variant that fits the database version, and the branch decides
    ''' which arguments reach the database. ServizioNT is sent only below 3.5.0,
    ''' DescrizioneEventoCancellazione only from 3.0.1, and SwTestaDirittiEsecuzione and
    ''' GUIDConnettore only from 3.5.0; the other branches ignore them. GiorniDaTenere is passed on
    ''' unchanged in every branch, with no check here, so zero or negative values reach the
    ''' procedure as given.
    ''' </summary>
    Public Sub SPConnettoreEliminaLog(ByVal NomeServer As String,
                                      ByVal NomeDataBase As String,
                                      ByVal SwTestaDirittiEsecuzione As Boolean,
                                      ByVal GUIDConnettore As Guid,
                                      ByVal ServizioNT As String,
                                      ByVal ServerConnettore As String,
                                      ByVal GiorniDaTenere As Integer,
                                      ByVal DescrizioneEventoCancellazione As String)

        ' The reduced version is cached on the instance. Only a call that finds it Nothing queries
        ' the database, and every later call reuses it whatever server or database name it
        ' receives. Setting VersioneRidottaDataBase_internal back to Nothing is what forces a new
        ' lookup.
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The full version is stored as well because the reduced one is built from it on the
            ' next line. The lookup uses the same server and database names that the chosen
            ' procedure will receive.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)

            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Select Case tests the cases from top to bottom with Version's comparison operators and
        ' runs only the first match. Each Is < case therefore covers only what the cases above it
        ' left over, and reordering the cases changes the routing.
        Select Case VersioneRidottaDataBase_internal

            ' Any schema older than 3.0.0 takes this branch; for example, a reduced version of
            ' 2.5.4 uses the SP25 wrapper.
            Case Is < New Version(3, 0, 0)
                ' A new wrapper is created for each call with the instance's timeout. It lives
                ' only inside this With block, so its error fields have to be read before End
                ' With.
                With New SP25(ConnectionTimeOut_internal)
                    ' The older procedure gets ServerConnettore before ServizioNT, the reverse of
                    ' this method's parameter order. It receives neither the deletion description
                    ' nor the connector GUID.
                    Call .EliminaLogAggiornamento(NomeServer, NomeDataBase, ServerConnettore, ServizioNT, GiorniDaTenere)

                    ' Copies the wrapper's error flag, text and number onto this instance. The
                    ' copy has to come after the call, and it is the only way a failure inside the
                    ' discarded wrapper reaches the caller.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' This case matches by equality, so only a reduced version of exactly 3.0.0 lands
            ' here. A full 3.0.0.x matches as well because its revision was dropped.
            Case New Version(3, 0, 0)
                With New SP30(ConnectionTimeOut_internal)
                    ' The 300 variant takes no event description, so
                    ' DescrizioneEventoCancellazione is not sent for this version.
                    Call .SPConnettoreEliminaLog300(NomeServer, NomeDataBase, ServerConnettore, ServizioNT, GiorniDaTenere)

                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' The To range is inclusive at both ends: 3.0.1 and 3.0.2 land here, while 3.0.3 moves
            ' on to the next case.
            Case New Version(3, 0, 1) To New Version(3, 0, 2)
                With New SP30(ConnectionTimeOut_internal)
                    ' From 301 on, the description is passed as the last argument, after
                    ' GiorniDaTenere.
                    Call .SPConnettoreEliminaLog301(NomeServer, NomeDataBase, ServerConnettore, ServizioNT, GiorniDaTenere, DescrizioneEventoCancellazione)

                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' Only versions not caught above reach this case, so it covers 3.0.3 up to 3.4.x. For
            ' example, 3.4.9 lands here and 3.5.0 does not.
            Case Is < New Version(3, 5, 0)
                With New SP30(ConnectionTimeOut_internal)
                    ' The 303 variant takes the same arguments in the same order as 301; only the
                    ' procedure that is called differs.
                    Call .SPConnettoreEliminaLog303(NomeServer, NomeDataBase, ServerConnettore, ServizioNT, GiorniDaTenere, DescrizioneEventoCancellazione)

                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' Everything at or above 3.5.0 ends here, including any later version, so a newer
            ' schema keeps using the 350 procedure until a case is added for it above.
            Case Else
                With New SP35(ConnectionTimeOut_internal)
                    ' From 350 on, the connector is identified by GUIDConnettore instead of
                    ' ServizioNT, and SwTestaDirittiEsecuzione is passed through, so the arguments
                    ' follow this method's own parameter order.
                    Call .SPConnettoreEliminaLog350(NomeServer,
                                                    NomeDataBase,
                                                    SwTestaDirittiEsecuzione,
                                                    GUIDConnettore,
                                                    ServerConnettore,
                                                    GiorniDaTenere,
                                                    DescrizioneEventoCancellazione)

                    ' If this copy were left out, the error values of an earlier call would stay
                    ' in place after a failure at 3.5.0 or later.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

        End Select

    End Sub

    ''' <summary>
    ''' Forwards the hardware approval list request with MinutiDaTenere unchanged. Only a 350
    ''' procedure exists for it, so the version is still resolved but plays no part in choosing the
    ''' call.
    ''' </summary>
    Public Sub SPConnettoreEliminaListaApprovazioneOggettiHardware(ByVal NomeServer As String,
                                                                   ByVal NomeDataBase As String,
                                                                   ByVal SwTestaDirittiEsecuzione As Boolean,
                                                                   ByVal GUIDConnettore As Guid,
                                                                   ByVal MinutiDaTenere As Integer)

        ' Resolves the version as SPConnettoreEliminaLog does. The value is not needed here, but
        ' filling it fills the shared cache for the methods called after this one.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)

            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' The Select keeps the same shape as the versioned methods, although it has a single
        ' branch.
        Select Case VersioneRidottaDataBase_internal

            ' With only Case Else, every version, including those below 3.5.0, reaches the SP35
            ' call.
            Case Else
                With New SP35(ConnectionTimeOut_internal)
                    ' The arguments are passed in this method's own parameter order;
                    ' MinutiDaTenere is not checked, so any Integer reaches the procedure.
                    Call .SPConnettoreEliminaListaApprovazioneOggettiHardware350(NomeServer,
                                                                                 NomeDataBase,
                                                                                 SwTestaDirittiEsecuzione,
                                                                                 GUIDConnettore,
                                                                                 MinutiDaTenere)

                    ' Copies the SP35 wrapper's error state onto this instance before the wrapper
                    ' goes out of scope.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

        End Select

    End Sub

    ''' <summary>
    ''' Counterpart of the hardware approval list method for Postazioni, with the same parameters
    ''' and the same single SP35 route.
    ''' </summary>
    Public Sub SPConnettoreEliminaListaApprovazionePostazioni(ByVal NomeServer As String,
                                                              ByVal NomeDataBase As String,
                                                              ByVal SwTestaDirittiEsecuzione As Boolean,
                                                              ByVal GUIDConnettore As Guid,
                                                              ByVal MinutiDaTenere As Integer)

        ' The same lazy version lookup as above; a version already cached by any earlier call is
        ' reused without querying the database.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)

            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            ' Every version takes this branch, so the database is never checked for a pre-3.5.0
            ' schema before the 350 procedure is called.
            Case Else
                With New SP35(ConnectionTimeOut_internal)
                    ' MinutiDaTenere and GUIDConnettore go through unchanged, in the same order as
                    ' in the hardware list method.
                    Call .SPConnettoreEliminaListaApprovazionePostazioni350(NomeServer,
                                                                            NomeDataBase,
                                                                            SwTestaDirittiEsecuzione,
                                                                            GUIDConnettore,
                                                                            MinutiDaTenere)

                    ' Error values come from this call alone; values from earlier calls are
                    ' overwritten here.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

        End Select

    End Sub

    ''' <summary>
    ''' Writes one log line for the LanleRixCon service. Below 3.5.0 the line is tied to ServizioNT and
    ''' carries NumeroIndent. From 3.5.0 it goes to the shared connector procedure under
    ''' GUID_LOGIXCON, and neither ServizioNT nor NumeroIndent is passed.
    ''' </summary>
    Public Sub SPLanleRixConLogAggiungiLinea(ByVal NomeServer As String,
                                          ByVal NomeDataBase As String,
                                          ByVal SwTestaDirittiEsecuzione As Boolean,
                                          ByVal ServerConnettore As String,
                                          ByVal ServizioNT As String,
                                          ByVal NumeroIndent As Byte,
                                          ByVal CodiceRiga As Byte,
                                          ByVal TestoRiga As String,
                                          ByVal TipoOggetto As Byte,
                                          ByVal NomeOggetto As String)

        ' Resolves and caches the version in the same way. If another database was used first on
        ' this instance, its version decides the branch here.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)

            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Unlike SPConnettoreEliminaLog, this method puts 3.0.0 in the same branch as 3.0.1 and
        ' 3.0.2, so the ranges are below 3.0.0, 3.0.0 to 3.0.2, 3.0.3 to 3.4.x, and 3.5.0 on.
        Select Case VersioneRidottaDataBase_internal

            ' A reduced version such as 2.9.9 takes this branch.
            Case Is < New Version(3, 0, 0)
                With New SP25(ConnectionTimeOut_internal)
                    ' Below 3.0.0 the nine log values go to the SP25 call with ServerConnettore
                    ' before ServizioNT, and SwTestaDirittiEsecuzione is not sent.
                    Call .LanleRixConNuovaRigaLog(NomeServer,
                                               NomeDataBase,
                                               ServerConnettore,
                                               ServizioNT,
                                               NumeroIndent,
                                               CodiceRiga,
                                               TestoRiga,
                                               TipoOggetto,
                                               NomeOggetto)

                    ' Copies the SP25 wrapper's error state onto this instance.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' Inclusive range; for example, 3.0.0, 3.0.1 and 3.0.2 all call the 300 variant.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                With New SP30(ConnectionTimeOut_internal)
                    ' Same argument list and order as the SP25 call; only the wrapper and the
                    ' procedure change.
                    Call .SPLanleRixConLogAggiungiLinea300(NomeServer,
                                                        NomeDataBase,
                                                        ServerConnettore,
                                                        ServizioNT,
                                                        NumeroIndent,
                                                        CodiceRiga,
                                                        TestoRiga,
                                                        TipoOggetto,
                                                        NomeOggetto)

                    ' Copies the error state from the 300 call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' Covers 3.0.3 up to 3.4.x because the earlier cases have already taken everything
            ' lower.
            Case Is < New Version(3, 5, 0)
                With New SP30(ConnectionTimeOut_internal)
                    ' The 303 variant receives the same arguments as 300, NumeroIndent included.
                    Call .SPLanleRixConLogAggiungiLinea303(NomeServer,
                                                        NomeDataBase,
                                                        ServerConnettore,
                                                        ServizioNT,
                                                        NumeroIndent,
                                                        CodiceRiga,
                                                        TestoRiga,
                                                        TipoOggetto,
                                                        NomeOggetto)

                    ' Copies the error state from the 303 call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' 3.5.0 and every later version write through the shared connector procedure.
            Case Else
                With New SP35(ConnectionTimeOut_internal)
                    ' GUID_LOGIXCON is a constant rather than a parameter, so every line written
                    ' through this method at 3.5.0 or later carries the same connector identity.
                    ' SwTestaDirittiEsecuzione has an effect only in this branch.
                    Call .SPConnettoreLogAggiungiLinea350(NomeServer,
                                                          NomeDataBase,
                                                          SwTestaDirittiEsecuzione,
                                                          GUID_LOGIXCON,
                                                          ServerConnettore,
                                                          CodiceRiga,
                                                          TestoRiga,
                                                          TipoOggetto,
                                                          NomeOggetto)

                    ' Copies the error state from the 350 call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

        End Select

    End Sub

    ''' <summary>
    ''' Writes one log line for the BrariDex service and mirrors SPLanleRixConLogAggiungiLinea. From
    ''' 3.5.0 the connector is identified by GUID_BRARIDEX, and NomeServizioNT and NumeroIndent are
    ''' not passed.
    ''' </summary>
    Public Sub SPBrariDexLogAggiungiLinea(ByVal NomeServer As String,
                                          ByVal NomeDataBase As String,
                                          ByVal SwTestaDirittiEsecuzione As Boolean,
                                          ByVal ServerConnettore As String,
                                          ByVal NomeServizioNT As String,
                                          ByVal NumeroIndent As Byte,
                                          ByVal CodiceRiga As Byte,
                                          ByVal TestoRiga As String,
                                          ByVal TipoOggetto As Byte,
                                          ByVal NomeOggetto As String)

        ' Same lazy version lookup. It is only skipped when an earlier call has already filled the
        ' cache.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)

            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' The ranges match SPLanleRixConLogAggiungiLinea case for case; a change to one method's
        ' ranges would need the same change here to keep the two in step.
        Select Case VersioneRidottaDataBase_internal

            ' Versions older than 3.0.0 go to the SP25 BrariDex procedure.
            Case Is < New Version(3, 0, 0)
                With New SP25(ConnectionTimeOut_internal)
                    ' The pre-3.0.0 call passes NomeServizioNT and NumeroIndent along with the
                    ' line, with ServerConnettore placed first.
                    Call .BrariDexNuovaRigaLog(NomeServer,
                                               NomeDataBase,
                                               ServerConnettore,
                                               NomeServizioNT,
                                               NumeroIndent,
                                               CodiceRiga,
                                               TestoRiga,
                                               TipoOggetto,
                                               NomeOggetto)

                    ' Copies the SP25 wrapper's error state onto this instance.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' 3.0.0 through 3.0.2, inclusive at both ends, use the 300 BrariDex variant.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                With New SP30(ConnectionTimeOut_internal)
                    ' The argument order is the same as in the SP25 branch.
                    Call .SPBrariDexLogAggiungiLinea300(NomeServer,
                                                        NomeDataBase,
                                                        ServerConnettore,
                                                        NomeServizioNT,
                                                        NumeroIndent,
                                                        CodiceRiga,
                                                        TestoRiga,
                                                        TipoOggetto,
                                                        NomeOggetto)

                    ' Copies the error state from the 300 call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' Catches 3.0.3 through 3.4.x, which the earlier cases left over.
            Case Is < New Version(3, 5, 0)
                With New SP30(ConnectionTimeOut_internal)
                    ' The 303 variant keeps the same nine arguments.
                    Call .SPBrariDexLogAggiungiLinea303(NomeServer,
                                                        NomeDataBase,
                                                        ServerConnettore,
                                                        NomeServizioNT,
                                                        NumeroIndent,
                                                        CodiceRiga,
                                                        TestoRiga,
                                                        TipoOggetto,
                                                        NomeOggetto)

                    ' Copies the error state from the 303 call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' Versions from 3.5.0 on take this branch.
            Case Else
                With New SP35(ConnectionTimeOut_internal)
                    ' This is the same 350 procedure as the LanleRixCon method. Only the constant
                    ' GUID differs, and it is what keeps the two services' lines apart.
                    Call .SPConnettoreLogAggiungiLinea350(NomeServer,
                                                          NomeDataBase,
                                                          SwTestaDirittiEsecuzione,
                                                          GUID_BRARIDEX,
                                                          ServerConnettore,
                                                          CodiceRiga,
                                                          TestoRiga,
                                                          TipoOggetto,
                                                          NomeOggetto)

                    ' Copies the error state from the shared 350 call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

        End Select

    End Sub
    ''' <summary>
    ''' The generic form of the log writers, where the caller supplies the connector GUID directly.
    ''' Every version is routed to the 350 procedure, so no path here takes a service name or indent
    ''' level, and each argument is forwarded unchanged.
    ''' </summary>
    Public Sub SPConnettoreLogAggiungiLinea(ByVal NomeServer As String,
                                            ByVal NomeDataBase As String,
                                            ByVal SwTestaDirittiEsecuzione As Boolean,
                                            ByVal GUIDConnettore As Guid,
                                            ByVal ServerConnettore As String,
                                            ByVal CodiceRiga As Byte,
                                            ByVal TestoRiga As String,
                                            ByVal TipoOggetto As Byte,
                                            ByVal NomeOggetto As String)

        ' Fills the shared version cache if it is still empty; the value does not affect the call
        ' below.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)

            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' The single Case Else sends every version, including those below 3.5.0, to SP35.
        Select Case VersioneRidottaDataBase_internal

            Case Else
                With New SP35(ConnectionTimeOut_internal)
                    ' This is the same procedure that the LanleRixCon and BrariDex writers call
                    ' from 3.5.0 on, here with a caller-chosen GUID.
                    Call .SPConnettoreLogAggiungiLinea350(NomeServer,
                                                          NomeDataBase,
                                                          SwTestaDirittiEsecuzione,
                                                          GUIDConnettore,
                                                          ServerConnettore,
                                                          CodiceRiga,
                                                          TestoRiga,
                                                          TipoOggetto,
                                                          NomeOggetto)

                    ' Copies the error state so the caller can check it after the method returns.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

        End Select

    End Sub
    ''' <summary>
    ''' Forwards the approval of one hardware object, named by GUIDOggetto, for the connector
    ''' GUIDConnettore. NoteApprovazione is passed as given, and every version uses the 350
    ''' procedure.
    ''' </summary>
    Public Sub SPConnettoreApprovaAggiornamentoOggettoHardware(ByVal NomeServer As String,
                                                               ByVal NomeDataBase As String,
                                                               ByVal SwTestaDirittiEsecuzione As Boolean,
                                                               ByVal GUIDConnettore As Guid,
                                                               ByVal GUIDOggetto As Guid,
                                                               ByVal NoteApprovazione As String)

        ' Same lazy version lookup; it runs only while the cache is empty.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)

            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' The Select has only a Case Else, so the version does not change the outcome.
        Select Case VersioneRidottaDataBase_internal

            Case Else
                With New SP35(ConnectionTimeOut_internal)
                    ' The arguments keep this method's parameter order.
                    Call .SPConnettoreApprovaAggiornamentoOggettoHardware350(NomeServer,
                                                                             NomeDataBase,
                                                                             SwTestaDirittiEsecuzione,
                                                                             GUIDConnettore,
                                                                             GUIDOggetto,
                                                                             NoteApprovazione)

                    ' Copies the error state from the approval call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

        End Select

    End Sub

    ''' <summary>
    ''' Counterpart of the hardware object approval for a Postazione. It takes the same parameters
    ''' and calls only the 350 procedure.
    ''' </summary>
    Public Sub SPConnettoreApprovaAggiornamentoPostazione(ByVal NomeServer As String,
                                                          ByVal NomeDataBase As String,
                                                          ByVal SwTestaDirittiEsecuzione As Boolean,
                                                          ByVal GUIDConnettore As Guid,
                                                          ByVal GUIDOggetto As Guid,
                                                          ByVal NoteApprovazione As String)

        ' Fills the version cache if it is still empty; the value does not affect the routing
        ' here.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)

            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            ' Every version reaches the SP35 call.
            Case Else
                With New SP35(ConnectionTimeOut_internal)
                    Call .SPConnettoreApprovaAggiornamentoPostazione350(NomeServer,
                                                                        NomeDataBase,
                                                                        SwTestaDirittiEsecuzione,
                                                                        GUIDConnettore,
                                                                        GUIDOggetto,
                                                                        NoteApprovazione)

                    ' Copies the error state from the approval call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

        End Select

    End Sub

    ''' <summary>
    ''' Takes the same parameters as the hardware approval method, including NoteApprovazione, and
    ''' differs only in the 350 procedure it calls.
    ''' </summary>
    Public Sub SPConnettoreDisapprovaAggiornamentoOggettoHardware(ByVal NomeServer As String,
                                                                  ByVal NomeDataBase As String,
                                                                  ByVal SwTestaDirittiEsecuzione As Boolean,
                                                                  ByVal GUIDConnettore As Guid,
                                                                  ByVal GUIDOggetto As Guid,
                                                                  ByVal NoteApprovazione As String)

        ' Same lazy version lookup as the other methods.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)

            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            ' The only branch, taken for every version.
            Case Else
                With New SP35(ConnectionTimeOut_internal)
                    Call .SPConnettoreDisapprovaAggiornamentoOggettoHardware350(NomeServer,
                                                                                NomeDataBase,
                                                                                SwTestaDirittiEsecuzione,
                                                                                GUIDConnettore,
                                                                                GUIDOggetto,
                                                                                NoteApprovazione)

                    ' Copies the error state from the disapproval call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

        End Select

    End Sub

    ''' <summary>
    ''' The Postazione counterpart of the disapproval, with the same single SP35 route.
    ''' </summary>
    Public Sub SPConnettoreDisapprovaAggiornamentoPostazione(ByVal NomeServer As String,
                                                             ByVal NomeDataBase As String,
                                                             ByVal SwTestaDirittiEsecuzione As Boolean,
                                                             ByVal GUIDConnettore As Guid,
                                                             ByVal GUIDOggetto As Guid,
                                                             ByVal NoteApprovazione As String)

        ' Fills the shared version cache if it is still empty.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)

            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            ' Every version reaches the SP35 call.
            Case Else
                With New SP35(ConnectionTimeOut_internal)
                    Call .SPConnettoreDisapprovaAggiornamentoPostazione350(NomeServer,
                                                                           NomeDataBase,
                                                                           SwTestaDirittiEsecuzione,
                                                                           GUIDConnettore,
                                                                           GUIDOggetto,
                                                                           NoteApprovazione)

                    ' Copies the error state from the disapproval call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

        End Select

    End Sub

    ''' <summary>
    ''' Forwards one hardware component for the given organization and hardware GUIDs. Only versions
    ''' below 3.5.0 have a branch. At 3.5.0 or later no case matches, so no procedure runs and
    ''' ImpostaValoriDiErrore is not called, and the error values stay as the previous call left
    ''' them.
    ''' </summary>
    Public Sub SPLanleRixConComponenteHardwareAggiungi(ByVal Server As String,
                                                    ByVal DataBase As String,
                                                    ByVal Organizzazione As Guid,
                                                    ByVal Hardware As Guid,
                                                    ByVal OggettoComponenteHardware As OggettoHardwareComponenteHardware)

        ' This method's parameters are named Server and DataBase, but they fill the same shared
        ' cache as NomeServer and NomeDataBase elsewhere.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)

            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' There is no Case Else, so what happens for any version comes from the three cases below
        ' alone.
        Select Case VersioneRidottaDataBase_internal

            ' Versions below 3.0.0 use the SP25 insert.
            Case Is < New Version(3, 0, 0)
                With New SP25(ConnectionTimeOut_internal)
                    ' All five arguments pass straight through in this method's own order.
                    Call .LanleRixConNuovoComponenteHardware(Server,
                                                          DataBase,
                                                          Organizzazione,
                                                          Hardware,
                                                          OggettoComponenteHardware)

                    ' Copies the SP25 wrapper's error state onto this instance.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' 3.0.0 to 3.0.2, inclusive at both ends, call the 300 variant.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                With New SP30(ConnectionTimeOut_internal)
                    Call .SPLanleRixConComponenteHardwareAggiungi300(Server,
                                                                  DataBase,
                                                                  Organizzazione,
                                                                  Hardware,
                                                                  OggettoComponenteHardware)

                    ' Copies the error state from the 300 call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' 3.0.3 to 3.4.x; for example, 3.4.0 lands here, while 3.5.0 matches nothing.
            Case Is < New Version(3, 5, 0)
                With New SP30(ConnectionTimeOut_internal)
                    Call .SPLanleRixConComponenteHardwareAggiungi303(Server,
                                                                  DataBase,
                                                                  Organizzazione,
                                                                  Hardware,
                                                                  OggettoComponenteHardware)

                    ' Copies the error state from the 303 call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

        End Select

    End Sub
    ''' <summary>
    ''' This is the BrariDex counterpart of the hardware component insert. The _ASYNC suffix is kept
    ''' on the method called in every branch, and the ranges are the same as in the LanleRixCon method.
    ''' </summary>
    Public Sub SPBrariDexComponenteHardwareAggiungi_ASYNC(ByVal Server As String,
                                                          ByVal DataBase As String,
                                                          ByVal Organizzazione As Guid,
                                                          ByVal Hardware As Guid,
                                                          ByVal OggettoComponenteHardware As OggettoHardwareComponenteHardware)

        ' Same lazy version lookup, shared with the other component methods.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)

            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Like the LanleRixCon method, this Select has no branch for 3.5.0 or later.
        Select Case VersioneRidottaDataBase_internal

            ' Versions below 3.0.0 use the SP25 BrariDex insert.
            Case Is < New Version(3, 0, 0)
                With New SP25(ConnectionTimeOut_internal)
                    Call .BrariDexNuovoComponenteHardware_ASYNC(Server,
                                                                DataBase,
                                                                Organizzazione,
                                                                Hardware,
                                                                OggettoComponenteHardware)

                    ' Copies the SP25 wrapper's error state.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' Inclusive range; 3.0.2 lands here and 3.0.3 does not.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                With New SP30(ConnectionTimeOut_internal)
                    Call .SPBrariDexComponenteHardwareAggiungi300_ASYNC(Server,
                                                                        DataBase,
                                                                        Organizzazione,
                                                                        Hardware,
                                                                        OggettoComponenteHardware)

                    ' Copies the error state from the 300 call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' Takes what remains below 3.5.0, which is 3.0.3 to 3.4.x.
            Case Is < New Version(3, 5, 0)
                With New SP30(ConnectionTimeOut_internal)
                    Call .SPBrariDexComponenteHardwareAggiungi303_ASYNC(Server,
                                                                        DataBase,
                                                                        Organizzazione,
                                                                        Hardware,
                                                                        OggettoComponenteHardware)

                    ' Copies the error state from the 303 call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

        End Select

    End Sub
    ''' <summary>
    ''' This is the DormeNix counterpart of the hardware component insert, with the same three
    ''' version ranges.
    ''' </summary>
    Public Sub SPDormeNixComponenteHardwareAggiungi(ByVal Server As String,
                                                    ByVal DataBase As String,
                                                    ByVal Organizzazione As Guid,
                                                    ByVal Hardware As Guid,
                                                    ByVal OggettoComponenteHardware As OggettoHardwareComponenteHardware)

        ' Fills the shared version cache if it is still empty.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)

            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' No Case Else here either, so a database at 3.5.0 or later gets no call.
        Select Case VersioneRidottaDataBase_internal

            ' Versions below 3.0.0 use the SP25 DormeNix insert.
            Case Is < New Version(3, 0, 0)
                With New SP25(ConnectionTimeOut_internal)
                    Call .DormeNixNuovoComponenteHardware(Server,
                                                          DataBase,
                                                          Organizzazione,
                                                          Hardware,
                                                          OggettoComponenteHardware)

                    ' Copies the SP25 wrapper's error state.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' 3.0.0 to 3.0.2 call the 300 variant.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                With New SP30(ConnectionTimeOut_internal)
                    Call .SPDormeNixComponenteHardwareAggiungi300(Server,
                                                                  DataBase,
                                                                  Organizzazione,
                                                                  Hardware,
                                                                  OggettoComponenteHardware)

                    ' Copies the error state from the 300 call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' 3.0.3 to 3.4.x call the 303 variant.
            Case Is < New Version(3, 5, 0)
                With New SP30(ConnectionTimeOut_internal)
                    Call .SPDormeNixComponenteHardwareAggiungi303(Server,
                                                                  DataBase,
                                                                  Organizzazione,
                                                                  Hardware,
                                                                  OggettoComponenteHardware)

                    ' Copies the error state from the 303 call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

        End Select

    End Sub

    ''' <summary>
    ''' Forwards one software component for the given organization and hardware. OggettoSoftware is
    ''' ByRef and is passed on as is, so a called variant that also takes it ByRef can replace the
    ''' caller's object. As with the hardware insert, nothing runs at 3.5.0 or later.
    ''' </summary>
    Public Sub SPLanleRixConComponenteSoftwareAggiungi(ByVal Server As String,
                                                    ByVal DataBase As String,
                                                    ByVal Organizzazione As Guid,
                                                    ByVal Hardware As Guid,
                                                    ByRef OggettoSoftware As OggettoHardwareComponenteSoftware)

        ' Same lazy version lookup; a cached version from an earlier call decides the branch.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)

            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' There are three cases and no Case Else, so the method does nothing at 3.5.0 or later.
        Select Case VersioneRidottaDataBase_internal

            ' Versions below 3.0.0 use the SP25 software insert.
            Case Is < New Version(3, 0, 0)
                With New SP25(ConnectionTimeOut_internal)
                    Call .LanleRixConNuovoComponenteSoftware(Server,
                                                          DataBase,
                                                          Organizzazione,
                                                          Hardware,
                                                          OggettoSoftware)

                    ' Copies the SP25 wrapper's error state.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' Inclusive range 3.0.0 to 3.0.2.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                With New SP30(ConnectionTimeOut_internal)
                    Call .SPLanleRixConComponenteSoftwareAggiungi300(Server,
                                                                  DataBase,
                                                                  Organizzazione,
                                                                  Hardware,
                                                                  OggettoSoftware)

                    ' Copies the error state from the 300 call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' 3.0.3 to 3.4.x.
            Case Is < New Version(3, 5, 0)
                With New SP30(ConnectionTimeOut_internal)
                    Call .SPLanleRixConComponenteSoftwareAggiungi303(Server,
                                                                  DataBase,
                                                                  Organizzazione,
                                                                  Hardware,
                                                                  OggettoSoftware)

                    ' Copies the error state from the 303 call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

        End Select

    End Sub
    ''' <summary>
    ''' This is the BrariDex counterpart of the software component insert. The method keeps the
    ''' ByRef parameter and the _ASYNC suffix on every variant it calls.
    ''' </summary>
    Public Sub SPBrariDexComponenteSoftwareAggiungi_ASYNC(ByVal Server As String,
                                                          ByVal DataBase As String,
                                                          ByVal Organizzazione As Guid,
                                                          ByVal Hardware As Guid,
                                                          ByRef OggettoSoftware As OggettoHardwareComponenteSoftware)

        ' Fills the shared version cache if it is still empty.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)

            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Same three ranges as the LanleRixCon software insert, with no branch for 3.5.0 or later.
        Select Case VersioneRidottaDataBase_internal

            ' Versions below 3.0.0 use the SP25 BrariDex software insert.
            Case Is < New Version(3, 0, 0)
                With New SP25(ConnectionTimeOut_internal)
                    Call .BrariDexNuovoComponenteSoftware_ASYNC(Server,
                                                                DataBase,
                                                                Organizzazione,
                                                                Hardware,
                                                                OggettoSoftware)

                    ' Copies the SP25 wrapper's error state.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' 3.0.0 to 3.0.2 call the 300 variant.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                With New SP30(ConnectionTimeOut_internal)
                    Call .SPBrariDexComponenteSoftwareAggiungi300_ASYNC(Server,
                                                                        DataBase,
                                                                        Organizzazione,
                                                                        Hardware,
                                                                        OggettoSoftware)

                    ' Copies the error state from the 300 call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' 3.0.3 to 3.4.x call the 303 variant.
            Case Is < New Version(3, 5, 0)
                With New SP30(ConnectionTimeOut_internal)
                    Call .SPBrariDexComponenteSoftwareAggiungi303_ASYNC(Server,
                                                                        DataBase,
                                                                        Organizzazione,
                                                                        Hardware,
                                                                        OggettoSoftware)

                    ' Copies the error state from the 303 call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

        End Select

    End Sub
    ''' <summary>
    ''' This is the DormeNix counterpart of the software component insert. OggettoSoftware is ByRef
    ''' here too.
    ''' </summary>
    Public Sub SPDormeNixComponenteSoftwareAggiungi(ByVal Server As String,
                                                    ByVal DataBase As String,
                                                    ByVal Organizzazione As Guid,
                                                    ByVal Hardware As Guid,
                                                    ByRef OggettoSoftware As OggettoHardwareComponenteSoftware)

        ' Same lazy version lookup as the other component methods.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)

            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' There is no Case Else, so versions at 3.5.0 or later run nothing here.
        Select Case VersioneRidottaDataBase_internal

            ' Versions below 3.0.0 use the SP25 DormeNix software insert.
            Case Is < New Version(3, 0, 0)
                With New SP25(ConnectionTimeOut_internal)
                    Call .DormeNixNuovoComponenteSoftware(Server,
                                                          DataBase,
                                                          Organizzazione,
                                                          Hardware,
                                                          OggettoSoftware)

                    ' Copies the SP25 wrapper's error state.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' Inclusive range 3.0.0 to 3.0.2.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                With New SP30(ConnectionTimeOut_internal)
                    Call .SPDormeNixComponenteSoftwareAggiungi300(Server,
                                                                  DataBase,
                                                                  Organizzazione,
                                                                  Hardware,
                                                                  OggettoSoftware)

                    ' Copies the error state from the 300 call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' 3.0.3 to 3.4.x.
            Case Is < New Version(3, 5, 0)
                With New SP30(ConnectionTimeOut_internal)
                    Call .SPDormeNixComponenteSoftwareAggiungi303(Server,
                                                                  DataBase,
                                                                  Organizzazione,
                                                                  Hardware,
                                                                  OggettoSoftware)

                    ' Copies the error state from the 303 call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

        End Select

    End Sub

    ''' <summary>
    ''' Forwards the removal of the components recorded for one hardware GUID within an
    ''' organization. The pre-3.0.0 variant is named as removing automatic components. Like the
    ''' inserts, it has no branch at 3.5.0 or later, so there nothing runs and the error values are
    ''' left untouched.
    ''' </summary>
    Public Sub SPLanleRixConComponentiHardwareSoftwareElimina(ByVal Server As String,
                                                           ByVal DataBase As String,
                                                           ByVal Organizzazione As Guid,
                                                           ByVal Hardware As Guid)

        ' Fills the shared version cache if it is still empty.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)

            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Three cases and no Case Else, as in the component inserts.
        Select Case VersioneRidottaDataBase_internal

            ' Versions below 3.0.0 use the SP25 removal.
            Case Is < New Version(3, 0, 0)
                With New SP25(ConnectionTimeOut_internal)
                    ' Only the server, database, organization and hardware identifiers are sent;
                    ' no component list is needed for the removal.
                    Call .LanleRixConEliminaComponentiAutomatici(Server,
                                                              DataBase,
                                                              Organizzazione,
                                                              Hardware)

                    ' Copies the SP25 wrapper's error state.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' 3.0.0 to 3.0.2 call the 300 variant.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                With New SP30(ConnectionTimeOut_internal)
                    Call .SPLanleRixConComponentiHardwareSoftwareElimina300(Server,
                                                                         DataBase,
                                                                         Organizzazione,
                                                                         Hardware)

                    ' Copies the error state from the 300 call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' 3.0.3 to 3.4.x call the 303 variant.
            Case Is < New Version(3, 5, 0)
                With New SP30(ConnectionTimeOut_internal)
                    Call .SPLanleRixConComponentiHardwareSoftwareElimina303(Server,
                                                                         DataBase,
                                                                         Organizzazione,
                                                                         Hardware)

                    ' Copies the error state from the 303 call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

        End Select

    End Sub

    ''' <summary>
    ''' This is the BrariDex counterpart of the component removal, with the _ASYNC suffix kept on
    ''' every variant it calls.
    ''' </summary>
    Public Sub SPBrariDexComponentiHardwareSoftwareElimina_ASYNC(ByVal Server As String,
                                                                 ByVal DataBase As String,
                                                                 ByVal Organizzazione As Guid,
                                                                 ByVal Hardware As Guid)

        ' Same lazy version lookup, shared with every other method of the class.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)

            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Same three ranges as the LanleRixCon removal, with no branch for 3.5.0 or later.
        Select Case VersioneRidottaDataBase_internal

            ' Versions below 3.0.0 use the SP25 BrariDex removal.
            Case Is < New Version(3, 0, 0)
                With New SP25(ConnectionTimeOut_internal)
                    Call .BrariDexEliminaComponentiAutomatici_ASYNC(Server,
                                                                    DataBase,
                                                                    Organizzazione,
                                                                    Hardware)

                    ' Copies the SP25 wrapper's error state.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' Inclusive range 3.0.0 to 3.0.2.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                With New SP30(ConnectionTimeOut_internal)
                    Call .SPBrariDexComponentiHardwareSoftwareElimina300_ASYNC(Server,
                                                                               DataBase,
                                                                               Organizzazione,
                                                                               Hardware)

                    ' Copies the error state from the 300 call.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

            ' 3.0.3 to 3.4.x.
            Case Is < New Version(3, 5, 0)
                With New SP30(ConnectionTimeOut_internal)
                    Call .SPBrariDexComponentiHardwareSoftwareElimina303_ASYNC(Server,
                                                                               DataBase,
                                                                               Organizzazione,
                                                                               Hardware)

                    ' Copies the error state from the 303 call, the last branch the removal can
                    ' take.
                    Call ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)
                End With

        End Select

    End Sub


End Class
