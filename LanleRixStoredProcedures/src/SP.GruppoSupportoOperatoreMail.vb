' Routes support-group, operator, mail, document and connector operations to the stored-procedure
' wrapper that matches the database schema version. Each public method first makes sure the
' instance's cached reduced version (major, minor, build) is filled, reading it from the given
' server and database only while the cache is empty. It then picks a branch with Select Case and
' builds a fresh SP25, SP30 or SP35 object with the shared connection timeout. It calls the
' matching procedure and forwards that object's error flag, description and number to
' ImpostaValoriDiErrore. The version cache is shared by every method of the instance, so whichever
' call fills it first decides the branch for all later calls.
Imports System.Runtime.InteropServices.Marshal


Imports LanleRix.Utility

Imports System.Security.Cryptography

Imports System.Net.Mail

Partial Public Class SP

#Region " StoredProcedure Gruppo Supporto "

    ''' <summary>
    ''' Creates or updates a support group through the procedure that matches the schema version.
    ''' Older procedures get fewer fields. Below 3.0.1 only organisation, group id and description
    ''' are passed. E-mail and notes are added from 3.0.1. Phone, the disabled flag, the two group
    ''' types and the rights check are passed only from 3.5.0.
    ''' </summary>
    Public Sub SPGruppoSupportoCreaOModifica( _
                                        ByVal NomeServer As String, _
                                        ByVal NomeDataBase As String, _
                                        ByVal SwTestaDirittiEsecuzione As Boolean, _
                                        ByVal SIDOrganizzazione As Guid, _
                                        ByVal SIDTipoGruppoSupporto1 As Guid, _
                                        ByVal SIDTipoGruppoSupporto2 As Guid, _
                                        ByVal SIDGruppoSupporto As Guid, _
                                        ByVal DescrizioneGruppoSupporto As String, _
                                        ByVal SwDisabled As Boolean, _
                                        ByVal EMailGruppoSupporto As String, _
                                        ByVal TelefonoGruppoSupporto As String, _
                                        ByVal NoteGruppoSupporto As String)

        ' The version is read lazily, once per instance. The test is on the reduced field, so if
        ' building it below throws, the reduced field stays Nothing and the next call reads the
        ' version again.
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' This call must return a Version. A Nothing result makes the next line throw
            ' NullReferenceException before any procedure runs.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Cases are tested top to bottom and the first match wins. The open "Is < 3.5.0" case must
        ' therefore stay below the exact 3.0.x cases, since it takes only what they leave.
        Select Case VersioneRidottaDataBase_internal
            ' Version compares component by component, so 2.9.9 and 2.5.0 land here and 3.0.0 does
            ' not. Each Case block is its own scope, which is why every branch can declare a
            ' variable named SP without a clash.
            Case Is < New Version(3, 0, 0)
                ' SwTestaDirittiEsecuzione is passed only to the SP35 procedures. Below 3.5.0 it
                ' has no effect.
                Dim SP As New SP25(ConnectionTimeOut_internal)

                ' No error is raised for the caller's e-mail, phone, notes, disabled flag or group
                ' types. In this branch they are simply not handed on.
                SP.NuovoGruppoSupporto( _
                            NomeServer, _
                            NomeDataBase, _
                            SIDOrganizzazione, _
                            SIDGruppoSupporto, _
                            DescrizioneGruppoSupporto)
                ' Each branch passes its own object's error flag, description and number to
                ' ImpostaValoriDiErrore. The object is local to the branch, so a new branch must
                ' repeat this call.
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' Exact match on 3.0.0. This works only because the version was reduced to three
            ' parts.
            Case New Version(3, 0, 0)
                Dim SP As New SP30(ConnectionTimeOut_internal)

                SP.SPGruppoSupportoCreaOModifica300( _
                            NomeServer, _
                            NomeDataBase, _
                            SIDOrganizzazione, _
                            SIDGruppoSupporto, _
                            DescrizioneGruppoSupporto)
                ' This line runs only when the call above returns normally. If that call throws,
                ' the exception leaves the method here and nothing is forwarded to
                ' ImpostaValoriDiErrore.
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' A To range is tested inclusively at both ends with Version's comparison operators.
            ' So 3.0.1 and 3.0.2 match, and 3.0.3 falls through to the next case. 3.0.0 never gets
            ' this far, because the exact case above has already taken it.
            Case New Version(3, 0, 1) To New Version(3, 0, 2)
                Dim SP As New SP30(ConnectionTimeOut_internal)

                SP.SPGruppoSupportoCreaOModifica301( _
                            NomeServer, _
                            NomeDataBase, _
                            SIDOrganizzazione, _
                            SIDGruppoSupporto, _
                            DescrizioneGruppoSupporto, _
                            EMailGruppoSupporto, _
                            NoteGruppoSupporto)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' Reached for 3.0.3 up to any 3.4.x.
            Case Is < New Version(3, 5, 0)
                Dim SP As New SP30(ConnectionTimeOut_internal)

                ' The 303 procedure receives the same seven arguments, in the same order, as the
                ' 301 call above; only the target method differs.
                SP.SPGruppoSupportoCreaOModifica303( _
                            NomeServer, _
                            NomeDataBase, _
                            SIDOrganizzazione, _
                            SIDGruppoSupporto, _
                            DescrizioneGruppoSupporto, _
                            EMailGruppoSupporto, _
                            NoteGruppoSupporto)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' 3.5.0 and above, including versions newer than any listed here.
            Case Else
                ' In this method, SP35 is the only wrapper that receives the rights-check flag,
                ' the two group-type Guids, the disabled flag and the phone number.
                Dim SP As New SP35(ConnectionTimeOut_internal)

                ' The twelve arguments go through by position. They include four adjacent Guids
                ' (organisation, the two group types, then the group id) and three adjacent
                ' Strings after SwDisabled (e-mail, phone, notes). A reordering among these
                ' same-typed neighbours still compiles, so keep the order in step with the called
                ' method.
                SP.SPGruppoSupportoCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, DescrizioneGruppoSupporto, SwDisabled, EMailGruppoSupporto, TelefonoGruppoSupporto, NoteGruppoSupporto)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select
    End Sub

    ''' <summary>
    ''' Deletes a support group. The 3.0.x grouping differs from the create method: 3.0.0 and 3.0.1
    ''' share the 300 procedure and 3.0.2 has its own. The two Select blocks therefore cannot be
    ''' merged. The group types and the rights check are passed only from 3.5.0.
    ''' </summary>
    Public Sub SPGruppoSupportoElimina( _
                                    ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                    ByVal SIDOrganizzazione As Guid, _
                                    ByVal SIDTipoGruppoSupporto1 As Guid, _
                                    ByVal SIDTipoGruppoSupporto2 As Guid, _
                                    ByVal SIDGruppoSupporto As Guid)

        ' Whichever method runs first on this instance fills the shared version fields. After
        ' that, the server and database passed to any later call reach only the procedures and are
        ' not used to read the version again.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            ' For example, a reduced 2.5.0 matches here and goes to SP25's EliminaGruppoSupporto,
            ' which gets only the organisation and group Guids.
            Case Is < New Version(3, 0, 0)
                Dim SP As New SP25(ConnectionTimeOut_internal)

                SP.EliminaGruppoSupporto( _
                           NomeServer, _
                           NomeDataBase, _
                           SIDOrganizzazione, _
                           SIDGruppoSupporto)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' Covers 3.0.0 and 3.0.1. 3.0.2 goes to a separate procedure just below.
            Case New Version(3, 0, 0) To New Version(3, 0, 1)
                Dim SP As New SP30(ConnectionTimeOut_internal)

                SP.SPGruppoSupportoElimina300( _
                           NomeServer, _
                           NomeDataBase, _
                           SIDOrganizzazione, _
                           SIDGruppoSupporto)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            Case New Version(3, 0, 2)
                Dim SP As New SP30(ConnectionTimeOut_internal)

                ' Takes the same four arguments as the 300 call above, so choosing the procedure
                ' is all that tells this branch apart.
                SP.SPGruppoSupportoElimina302( _
                           NomeServer, _
                           NomeDataBase, _
                           SIDOrganizzazione, _
                           SIDGruppoSupporto)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' 3.0.3 up to any 3.4.x.
            Case Is < New Version(3, 5, 0)
                ' For example, a reduced 3.2.0 passes over the three earlier cases and matches
                ' here.
                Dim SP As New SP30(ConnectionTimeOut_internal)

                SP.SPGruppoSupportoElimina303( _
                           NomeServer, _
                           NomeDataBase, _
                           SIDOrganizzazione, _
                           SIDGruppoSupporto)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            Case Else
                Dim SP As New SP35(ConnectionTimeOut_internal)

                ' The group is still named by the organisation and group Guids used in the older
                ' branches. The two type Guids are placed between them, and the rights flag comes
                ' right after the database name.
                SP.SPGruppoSupportoElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)
                ' As in the other branches, an exception from the call above skips this line, so
                ' the error values are then not forwarded.
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select
    End Sub

#End Region

#Region " StoredProcedure Operatore "

    ''' <summary>
    ''' Creates or updates an operator. Here 3.0.0 to 3.0.2 share one procedure, unlike the delete
    ''' path. Below 3.0.0, e-mail and phone are not passed. The disabled flag, group types and
    ''' rights check are passed only from 3.5.0.
    ''' </summary>
    Public Sub SPOperatoreCreaOModifica_ASYNC( _
                                        ByVal NomeServer As String, _
                                        ByVal NomeDataBase As String, _
                                        ByVal SwTestaDirittiEsecuzione As Boolean, _
                                        ByVal SIDOrganizzazione As Guid, _
                                        ByVal SIDTipoGruppoSupporto1 As Guid, _
                                        ByVal SIDTipoGruppoSupporto2 As Guid, _
                                        ByVal SIDGruppoSupporto As Guid, _
                                        ByVal LoginOperatore As String, _
                                        ByVal DescrizioneOperatore As String, _
                                        ByVal SwDisabled As Boolean, _
                                        ByVal EMailOperatore As String, _
                                        ByVal TelefonoOperatore As String)

        ' The cache lives in instance fields, so two instances of this class each read the version
        ' on their own first call. One instance never sees the other's result.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            ' For example, a reduced 2.9.0 lands here. SP25's NuovoOperatore receives
            ' organisation, group, login and description, in that order.
            Case Is < New Version(3, 0, 0)
                Dim SP As New SP25(ConnectionTimeOut_internal)

                SP.NuovoOperatore( _
                                   NomeServer, _
                                   NomeDataBase, _
                                   SIDOrganizzazione, _
                                   SIDGruppoSupporto, _
                                   LoginOperatore, _
                                   DescrizioneOperatore)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' Includes 3.0.0, 3.0.1 and 3.0.2.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP As New SP30(ConnectionTimeOut_internal)

                ' LoginOperatore and DescrizioneOperatore are adjacent Strings in every branch, as
                ' are EMailOperatore and TelefonoOperatore. A swap within either pair would still
                ' compile.
                SP.SPOperatoreCreaOModifica300_ASYNC( _
                                   NomeServer, _
                                   NomeDataBase, _
                                   SIDOrganizzazione, _
                                   SIDGruppoSupporto, _
                                   LoginOperatore, _
                                   DescrizioneOperatore, _
                                   EMailOperatore, _
                                   TelefonoOperatore)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' 3.0.3 up to any 3.4.x.
            Case Is < New Version(3, 5, 0)
                Dim SP As New SP30(ConnectionTimeOut_internal)

                ' The 303 procedure takes the same eight arguments, in the same order, as the 300
                ' call above; only the procedure differs.
                SP.SPOperatoreCreaOModifica303_ASYNC( _
                                   NomeServer, _
                                   NomeDataBase, _
                                   SIDOrganizzazione, _
                                   SIDGruppoSupporto, _
                                   LoginOperatore, _
                                   DescrizioneOperatore, _
                                   EMailOperatore, _
                                   TelefonoOperatore)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            Case Else
                Dim SP As New SP35(ConnectionTimeOut_internal)

                ' The two type Guids sit between the organisation and the group id. Login,
                ' description, the disabled flag, e-mail and phone follow. SwDisabled separates
                ' description from e-mail, but e-mail and phone remain adjacent Strings.
                SP.SPOperatoreCreaOModifica350_ASYNC( _
                                   NomeServer, _
                                   NomeDataBase, _
                                   SwTestaDirittiEsecuzione, _
                                   SIDOrganizzazione, _
                                   SIDTipoGruppoSupporto1, _
                                   SIDTipoGruppoSupporto2, _
                                   SIDGruppoSupporto, _
                                   LoginOperatore, _
                                   DescrizioneOperatore, _
                                   SwDisabled, _
                                   EMailOperatore, _
                                   TelefonoOperatore)
                ' Forwards the SP35 object's own error values. Nothing from the older wrappers is
                ' involved once this branch is chosen.
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select
    End Sub

    ''' <summary>
    ''' Deletes an operator. Below 3.5.0 the operator is identified by SIDOperatore. From 3.5.0 it
    ''' is identified by the byte array SIDOperatoreNT, and SIDOperatore is not passed. When the
    ''' database version is not known in advance, callers need to supply both.
    ''' </summary>
    Public Sub SPOperatoreElimina( _
                                    ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                    ByVal SIDOrganizzazione As Guid, _
                                    ByVal SIDTipoGruppoSupporto1 As Guid, _
                                    ByVal SIDTipoGruppoSupporto2 As Guid, _
                                    ByVal SIDGruppoSupporto As Guid, _
                                    ByVal SIDOperatore As Guid, _
                                    ByVal SIDOperatoreNT() As Byte)

        ' This method does not read SIDOperatoreNT in any of the four branches below 3.5.0. It
        ' does not read SIDOperatore in the Case Else branch. Which of the two reaches a procedure
        ' depends only on the cached version.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            ' A 2.x database goes to SP25's EliminaOperatore, which receives the organisation,
            ' group and operator Guids in that order.
            Case Is < New Version(3, 0, 0)
                Dim SP As New SP25(ConnectionTimeOut_internal)

                SP.EliminaOperatore( _
                                    NomeServer, _
                                    NomeDataBase, _
                                    SIDOrganizzazione, _
                                    SIDGruppoSupporto, _
                                    SIDOperatore)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' 3.0.0 and 3.0.1. 3.0.2 has its own procedure below, as in SPGruppoSupportoElimina.
            Case New Version(3, 0, 0) To New Version(3, 0, 1)
                Dim SP As New SP30(ConnectionTimeOut_internal)

                SP.SPOperatoreElimina300( _
                                   NomeServer, _
                                   NomeDataBase, _
                                   SIDOrganizzazione, _
                                   SIDGruppoSupporto, _
                                   SIDOperatore)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' Only a reduced version equal to 3.0.2 matches. 3.0.1 was taken by the range above,
            ' and 3.0.3 falls through to the open case.
            Case New Version(3, 0, 2)
                Dim SP As New SP30(ConnectionTimeOut_internal)

                SP.SPOperatoreElimina302( _
                                   NomeServer, _
                                   NomeDataBase, _
                                   SIDOrganizzazione, _
                                   SIDGruppoSupporto, _
                                   SIDOperatore)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' 3.0.3 up to any 3.4.x.
            Case Is < New Version(3, 5, 0)
                Dim SP As New SP30(ConnectionTimeOut_internal)

                ' The three SP30 branches pass the same five arguments; only the called procedure
                ' changes.
                SP.SPOperatoreElimina303( _
                                   NomeServer, _
                                   NomeDataBase, _
                                   SIDOrganizzazione, _
                                   SIDGruppoSupporto, _
                                   SIDOperatore)

                ' Forwards the result of the 303 call; the 300 and 302 branches do the same with
                ' their own objects.
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            Case Else
                ' The byte array is passed as the same array reference, and this method does not
                ' check it. A Nothing SIDOperatoreNT therefore reaches the procedure as Nothing.
                Dim SP As New SP35(ConnectionTimeOut_internal)

                ' SIDOperatore is not passed here; SIDOperatoreNT identifies the operator instead.
                SP.SPOperatoreElimina350( _
                                   NomeServer, _
                                   NomeDataBase, _
                                   SwTestaDirittiEsecuzione, _
                                   SIDOrganizzazione, _
                                   SIDTipoGruppoSupporto1, _
                                   SIDTipoGruppoSupporto2, _
                                   SIDGruppoSupporto, _
                                   SIDOperatoreNT)

                ' Runs only after SPOperatoreElimina350 returns without throwing.
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

        End Select
    End Sub

#End Region

#Region " StoredProcedure Mail "

    ''' <summary>
    ''' Stores the SMTP settings. There is no case below 3.0.0, so an older database reaches the 303
    ''' procedure through "Is &lt; 3.5.0". Authentication, SSL, send-immediately and the rights
    ''' check are passed only from 3.5.0.
    ''' </summary>
    Public Sub SPServerConfiguraMail( _
                                         ByVal NomeServer As String, _
                                         ByVal NomeDataBase As String, _
                                         ByVal SwTestaDirittiEsecuzione As Boolean, _
                                         ByVal SMTPServer As String, _
                                         ByVal SMTPPort As Short, _
                                         ByVal SMTPUser As String, _
                                         ByVal SMTPPassword As String, _
                                         ByVal SMTPAuthenticate As Boolean, _
                                         ByVal SMTPEnableSSL As Boolean, _
                                         ByVal SMTPInviaDaIndirizzo As String, _
                                         ByVal SMTPInviaDaDisplayAs As String, _
                                         ByVal SMTPGiorniDurataLog As Short, _
                                         ByVal SMTPInviaMailSubito As Boolean)

        ' The full version field is assigned before the reduced one is built. If building the
        ' reduced value throws, the full field already holds the newly read value while the
        ' reduced field stays Nothing.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' For example, a reduced 2.5.0 fails the 3.0.0 To 3.0.2 range and then satisfies Is <
        ' 3.5.0. A reduced 3.0.1 stops at the first case.
        Select Case VersioneRidottaDataBase_internal
            ' Must stay above the "Is < 3.5.0" case, which would otherwise take these versions as
            ' well.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                ' Server, port, user, password, sender address, display name and log days go in
                ' that order. User, password, sender address and display name are four adjacent
                ' Strings, so a swap among them would still compile.
                Dim SP As New SP30(ConnectionTimeOut_internal)

                ' SMTPPort is a Short, so ports above 32767 cannot be passed here.
                SP.SPServerConfiguraMail300( _
                                               NomeServer, _
                                               NomeDataBase, _
                                               SMTPServer, _
                                               SMTPPort, _
                                               SMTPUser, _
                                               SMTPPassword, _
                                               SMTPInviaDaIndirizzo, _
                                               SMTPInviaDaDisplayAs, _
                                               SMTPGiorniDurataLog)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            Case Is < New Version(3, 5, 0)
                Dim SP As New SP30(ConnectionTimeOut_internal)

                ' The same nine arguments, in the same order, as the 300 call above.
                SP.SPServerConfiguraMail303( _
                                               NomeServer, _
                                               NomeDataBase, _
                                               SMTPServer, _
                                               SMTPPort, _
                                               SMTPUser, _
                                               SMTPPassword, _
                                               SMTPInviaDaIndirizzo, _
                                               SMTPInviaDaDisplayAs, _
                                               SMTPGiorniDurataLog)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            Case Else
                Dim SP As New SP35(ConnectionTimeOut_internal)

                ' SP35 receives four more values than the older calls. The rights flag comes after
                ' the database, authentication and SSL sit between the password and the sender
                ' address, and send-immediately comes last.
                SP.SPServerConfiguraMail350( _
                                               NomeServer, _
                                               NomeDataBase, _
                                               SwTestaDirittiEsecuzione, _
                                               SMTPServer, _
                                               SMTPPort, _
                                               SMTPUser, _
                                               SMTPPassword, _
                                               SMTPAuthenticate, _
                                               SMTPEnableSSL, _
                                               SMTPInviaDaIndirizzo, _
                                               SMTPInviaDaDisplayAs, _
                                               SMTPGiorniDurataLog, _
                                               SMTPInviaMailSubito)
                ' Forwards the SP35 object's error values after the mail configuration call
                ' returns.
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select
    End Sub

    ''' <summary>
    ''' Sends a test message. The Select has only Case Else, so every version, including those below
    ''' 3.5.0, calls the 3.5.0 procedure. The version read still runs and fills the cache used by
    ''' later calls on this instance.
    ''' </summary>
    Public Sub SPMailProvaInvio( _
                                     ByVal NomeServer As String, _
                                     ByVal NomeDataBase As String, _
                                     ByVal SwTestaDirittiEsecuzione As Boolean, _
                                     ByVal IndirizzoTO As String, _
                                     ByVal IndirizzoCC As String, _
                                     ByVal IndirizzoCCN As String, _
                                     ByVal OggettoMail As String, _
                                     ByVal TestoMail As String, _
                                     ByVal SwInviaMailSubito As Boolean)

        ' If reading the version throws, the exception leaves the method before SP35 is built. No
        ' test message is then sent, even though the version plays no part in the branching here.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' A Select with only Case Else always runs that branch, whatever the version. Any version
        ' case added later would have to go above Case Else, which keeps catching what such cases
        ' leave.
        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim SP As New SP35(ConnectionTimeOut_internal)

                ' TO, CC and CCN, then subject and body, are five adjacent Strings passed by
                ' position. The Boolean send-immediately flag follows them.
                SP.SPMailProvaInvio350( _
                                       NomeServer, _
                                       NomeDataBase, _
                                       SwTestaDirittiEsecuzione, _
                                       IndirizzoTO, _
                                       IndirizzoCC, _
                                       IndirizzoCCN, _
                                       OggettoMail, _
                                       TestoMail, _
                                       SwInviaMailSubito)
                ' Forwards the SP35 object's error flag, description and number once the test-send
                ' call returns.
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select
    End Sub

    ''' <summary>
    ''' Queues a message for the connector given by GUIDConnettore. As with the other mail methods,
    ''' every version calls the 3.5.0 procedure.
    ''' </summary>
    Public Sub SPMailAggiungiMessaggioACodaInUscita( _
                                       ByVal NomeServer As String, _
                                       ByVal NomeDataBase As String, _
                                       ByVal SwTestaDirittiEsecuzione As Boolean, _
                                       ByVal GUIDConnettore As Guid, _
                                       ByVal IndirizzoTO As String, _
                                       ByVal IndirizzoCC As String, _
                                       ByVal IndirizzoCCN As String, _
                                       ByVal OggettoMail As String, _
                                       ByVal TestoMail As String, _
                                       ByVal SwInviaComeHTML As Boolean, _
                                       ByVal SwInviaMailSubito As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' As in the test-send method, Case Else is the only branch, so the version read here
        ' serves only to fill the shared cache.
        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' The two trailing Booleans, send as HTML and send immediately, are also adjacent
                ' and would swap silently.
                Dim SP As New SP35(ConnectionTimeOut_internal)

                ' TO, CC, CCN, subject and body are five adjacent Strings, so a swap here would
                ' still compile. Keep the order in step with the called method.
                SP.SPMailAggiungiMessaggioACodaInUscita350( _
                                                                   NomeServer, _
                                                                   NomeDataBase, _
                                                                   SwTestaDirittiEsecuzione, _
                                                                   GUIDConnettore, _
                                                                   IndirizzoTO, _
                                                                   IndirizzoCC, _
                                                                   IndirizzoCCN, _
                                                                   OggettoMail, _
                                                                   TestoMail, _
                                                                   SwInviaComeHTML, _
                                                                   SwInviaMailSubito)
                ' Runs only when the queue call returns normally.
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select
    End Sub

    ''' <summary>
    ''' Sends the queued mail in one call. Only the rights-check flag is passed besides server and
    ''' database. Every version calls the 3.5.0 procedure.
    ''' </summary>
    Public Sub SPMailInvioBatch( _
                                       ByVal NomeServer As String, _
                                       ByVal NomeDataBase As String, _
                                       ByVal SwTestaDirittiEsecuzione As Boolean)

        ' Even this three-argument method performs the version read. Calling it first on an
        ' instance therefore fills the cache that the group, operator, mail-configuration and
        ' connector methods use for their branching.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim SP As New SP35(ConnectionTimeOut_internal)

                ' Only server, database and the rights flag reach the procedure. Nothing in this
                ' method selects which messages are sent.
                SP.SPMailInvioBatch350( _
                                       NomeServer, _
                                       NomeDataBase, _
                                       SwTestaDirittiEsecuzione)
                ' Forwards the batch call's error values.
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select
    End Sub

    ''' <summary>
    ''' Deletes sent messages of the kind chosen by TipoMessaggiDaEliminare. Every version calls the
    ''' 3.5.0 procedure.
    ''' </summary>
    Public Sub SPMailPostaInviataElimina( _
                                   ByVal NomeServer As String, _
                                   ByVal NomeDataBase As String, _
                                   ByVal SwTestaDirittiEsecuzione As Boolean, _
                                   ByVal TipoMessaggiDaEliminare As TipoMessaggioPostaInviata)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim SP As New SP35(ConnectionTimeOut_internal)

                ' TipoMessaggiDaEliminare is passed through as the enum value received. This
                ' method does not check that it is a defined member of TipoMessaggioPostaInviata.
                SP.SPMailPostaInviataElimina350( _
                                                NomeServer, _
                                                NomeDataBase, _
                                                SwTestaDirittiEsecuzione, _
                                                TipoMessaggiDaEliminare)

                ' Forwards the SP35 object's error values after the delete call.
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select
    End Sub

    ''' <summary>
    ''' Creates or updates a message template. Every version calls the 3.5.0 procedure.
    ''' </summary>
    Public Sub SPMailModelloMessaggioCreaOModifica( _
                                          ByVal NomeServer As String, _
                                          ByVal NomeDataBase As String, _
                                          ByVal SwTestaDirittiEsecuzione As Boolean, _
                                          ByVal TipoEvento As MailTipoEvento, _
                                          ByVal TipoInvio As MailTipoInvio, _
                                          ByVal TipoOggetto As TipoOggettoChiamata, _
                                          ByVal SIDOrganizzazione As Guid, _
                                          ByVal SIDFornitore As Guid, _
                                          ByVal SIDContratto As Guid, _
                                          ByVal SwDisattivato As Boolean, _
                                          ByVal SwSovrascriviInferiori As Boolean, _
                                          ByVal SwNonInviare As Boolean, _
                                          ByVal InviaMessaggioComeHTML As Boolean, _
                                          ByVal IndirizzoTO As String, _
                                          ByVal IndirizzoCC As String, _
                                          ByVal IndirizzoCCN As String, _
                                          ByVal TestoFallBackOggetto As String, _
                                          ByVal TestoFallBackCorpo As String, _
                                          ByVal StringaFallBackFormatoNumerico As String, _
                                          ByVal StringaFallBackFormatoData As String)

        ' Whichever method filled the cache first decides nothing here beyond the cache itself,
        ' since the only branch is Case Else.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' SIDOrganizzazione, SIDFornitore and SIDContratto are passed exactly as received.
                ' This method does not check them for Guid.Empty before the procedure runs.
                Dim SP As New SP35(ConnectionTimeOut_internal)

                ' Arguments are passed by position, and many neighbours share a type: three Guids,
                ' four Booleans and seven Strings in a row. A swap among them still compiles, so
                ' keep the order in step with the called method.
                SP.SPMailModelloMessaggioCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto, SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaMessaggioComeHTML, IndirizzoTO, IndirizzoCC, IndirizzoCCN, TestoFallBackOggetto, TestoFallBackCorpo, StringaFallBackFormatoNumerico, StringaFallBackFormatoData)

                ' Forwards the error values of the template create call.
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select
    End Sub

    ''' <summary>
    ''' Deletes a message template. The parameter order here is TipoEvento, TipoOggetto, TipoInvio,
    ''' whereas the create method takes TipoInvio before TipoOggetto. This order is passed on
    ''' unchanged to the 3.5.0 procedure.
    ''' </summary>
    Public Sub SPMailModelloMessaggioElimina( _
                                     ByVal Server As String, _
                                     ByVal DataBase As String, _
                                     ByVal SwTestaDirittiEsecuzione As Boolean, _
                                     ByVal TipoEvento As MailTipoEvento, _
                                     ByVal TipoOggetto As TipoOggettoChiamata, _
                                     ByVal TipoInvio As MailTipoInvio, _
                                     ByVal SIDOrganizzazione As Guid, _
                                     ByVal SIDFornitore As Guid, _
                                     ByVal SIDContratto As Guid)

        ' The parameters here are named Server and DataBase. They play the same role as NomeServer
        ' and NomeDataBase elsewhere, both for the version read and for the procedure.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim SP As New SP35(ConnectionTimeOut_internal)

                ' The nine arguments mirror this method's parameter list one to one, in the
                ' declared order.
                SP.SPMailModelloMessaggioElimina350(Server, DataBase, SwTestaDirittiEsecuzione, TipoEvento, TipoOggetto, TipoInvio, SIDOrganizzazione, SIDFornitore, SIDContratto)

                ' Forwards the error values of the template delete call.
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select
    End Sub


#End Region

#Region "StoredProcedure Attachment"

    ''' <summary>
    ''' Stores a document for an organisation. NomeDocumento, IsLink and ImageDocumento are passed
    ''' through unchanged. Every version calls the 3.5.0 procedure.
    ''' </summary>
    Public Sub SPDocumentoOrganizzazioneCreaOModifica( _
                                        ByVal Server As String, _
                                        ByVal DataBase As String, _
                                        ByVal SwTestaDirittiEsecuzione As Boolean, _
                                        ByVal SIDOrganizzazione As Guid, _
                                        ByVal SIDDocumento As Guid, _
                                        ByVal NomeDocumento As String, _
                                        ByVal IsLink As Boolean, _
                                        ByVal ImageDocumento() As Byte)

        ' As in the mail methods, the version is read only to fill the shared cache; the branch
        ' below does not depend on it.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim SP As New SP35(ConnectionTimeOut_internal)

                ' ImageDocumento is passed as the same array reference, without copying or
                ' checking. A Nothing array reaches the procedure as Nothing.
                SP.SPDocumentoOrganizzazioneCreaOModifica350( _
                                            Server, _
                                            DataBase, _
                                            SwTestaDirittiEsecuzione, _
                                            SIDOrganizzazione, _
                                            SIDDocumento, _
                                            NomeDocumento, _
                                            IsLink, _
                                            ImageDocumento)
                ' Forwards the document create call's error values.
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select
    End Sub

    ''' <summary>
    ''' Deletes the document SIDDocumento of the organisation SIDOrganizzazione. Every version calls
    ''' the 3.5.0 procedure.
    ''' </summary>
    Public Sub SPDocumentoOrganizzazioneElimina( _
                                       ByVal Server As String, _
                                       ByVal DataBase As String, _
                                       ByVal SwTestaDirittiEsecuzione As Boolean, _
                                       ByVal SIDOrganizzazione As Guid, _
                                       ByVal SIDDocumento As Guid)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim SP As New SP35(ConnectionTimeOut_internal)

                ' Only the organisation and document Guids identify what is deleted. The name and
                ' contents are not part of this call.
                SP.SPDocumentoOrganizzazioneElimina350( _
                                        Server, _
                                        DataBase, _
                                        SwTestaDirittiEsecuzione, _
                                        SIDOrganizzazione, _
                                        SIDDocumento)
                ' Runs only when the delete call returns normally.
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select
    End Sub

    ''' <summary>
    ''' Renames a stored document; only the name is passed, not the contents. Every version calls
    ''' the 3.5.0 procedure.
    ''' </summary>
    Public Sub SPDocumentoOrganizzazioneModificaNome( _
                                      ByVal Server As String, _
                                      ByVal DataBase As String, _
                                      ByVal SwTestaDirittiEsecuzione As Boolean, _
                                      ByVal SIDOrganizzazione As Guid, _
                                      ByVal SIDDocumento As Guid, _
                                      ByVal NomeDocumento As String)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim SP As New SP35(ConnectionTimeOut_internal)

                ' IsLink and the document bytes are not part of this call. The procedure receives
                ' only the two Guids and the new name.
                SP.SPDocumentoOrganizzazioneModificaNome350( _
                                       Server, _
                                       DataBase, _
                                       SwTestaDirittiEsecuzione, _
                                       SIDOrganizzazione, _
                                       SIDDocumento, _
                                       NomeDocumento)

                ' Forwards the rename call's error values.
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select
    End Sub



#End Region

#Region " StoredProcedure Connettori "

    ''' <summary>
    ''' Adds an update connector. Below 3.5.0 only connector server, NT service name and TCP port
    ''' are passed. GUID, name, connection type, icon, the two management flags and client approval
    ''' are passed only from 3.5.0.
    ''' </summary>
    Public Sub SPConnettoreAggiungi( _
                    ByVal NomeServer As String, _
                    ByVal NomeDataBase As String, _
                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                    ByVal GUIDConnettore As Guid, _
                    ByVal NomeConnettore As String, _
                    ByVal NomeServizioNT As String, _
                    ByVal NomeServerConnettore As String, _
                    ByVal PortaTCP As Integer, _
                    ByVal TipoConnessione As Byte, _
                    ByVal IconaConnettore() As Byte, _
                    ByVal ManageHardwareObjects As Boolean, _
                    ByVal ManageWorkstations As Boolean, _
                    ByVal ApprovazioneClientRichiesta As Boolean)

        ' For example, a reduced 2.5.0 goes to SP25, 3.0.2 to the 300 procedure, 3.4.0 to the 303
        ' procedure, and 4.0.0 to Case Else and SP35.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            ' A 2.x database uses SP25's NuovoConnettoreAggiornamento. The caller's
            ' GUIDConnettore, NomeConnettore, TipoConnessione, icon and three flags are not handed
            ' on in this branch.
            Case Is < New Version(3, 0, 0)
                Dim SP As New SP25(ConnectionTimeOut_internal)

                ' SP25 and SP30 take the connector server before the NT service name, while SP35
                ' takes them the other way round. Both are Strings, so a swap compiles silently.
                SP.NuovoConnettoreAggiornamento( _
                    NomeServer, _
                    NomeDataBase, _
                    NomeServerConnettore, _
                    NomeServizioNT, _
                    PortaTCP)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' Here 3.0.0, 3.0.1 and 3.0.2 share the 300 procedure, as in the operator create
            ' method.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP As New SP30(ConnectionTimeOut_internal)

                SP.SPConnettoreAggiungi300( _
                    NomeServer, _
                    NomeDataBase, _
                    NomeServerConnettore, _
                    NomeServizioNT, _
                    PortaTCP)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' For example, a reduced 3.3.1 skips the two earlier cases and matches here.
            Case Is < New Version(3, 5, 0)
                Dim SP As New SP30(ConnectionTimeOut_internal)

                ' The 303 call takes the same five arguments, in the same order, as the SP25 and
                ' 300 calls.
                SP.SPConnettoreAggiungi303( _
                    NomeServer, _
                    NomeDataBase, _
                    NomeServerConnettore, _
                    NomeServizioNT, _
                    PortaTCP)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            Case Else
                ' PortaTCP is an Integer in every branch and is passed unchanged. TipoConnessione
                ' is a Byte, so only values from 0 to 255 can be passed.
                Dim SP As New SP35(ConnectionTimeOut_internal)

                ' NomeServizioNT comes before NomeServerConnettore here, the reverse of the calls
                ' above.
                SP.SPConnettoreAggiungi350( _
                    NomeServer, _
                    NomeDataBase, _
                    SwTestaDirittiEsecuzione, _
                    GUIDConnettore, _
                    NomeConnettore, _
                    NomeServizioNT, _
                    NomeServerConnettore, _
                    PortaTCP, _
                    TipoConnessione, _
                    IconaConnettore, _
                    ManageHardwareObjects, _
                    ManageWorkstations, _
                    ApprovazioneClientRichiesta)
                ' Forwards the SP35 object's error values after the connector is added.
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select
    End Sub

    ''' <summary>
    ''' Deletes an update connector. Below 3.5.0 it is identified by connector server and NT service
    ''' name. From 3.5.0 it is identified by GUIDConnettore and connector server, and NomeServizioNT
    ''' is not passed.
    ''' </summary>
    Public Sub SPConnettoreElimina( _
                    ByVal NomeServer As String, _
                    ByVal NomeDataBase As String, _
                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                    ByVal GUIDConnettore As Guid, _
                    ByVal NomeServizioNT As String, _
                    ByVal NomeServerConnettore As String)

        ' The version read uses this call's server and database only when the cache is still
        ' empty.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            ' In every branch below 3.5.0, the connector server comes before the NT service name;
            ' both are Strings.
            Case Is < New Version(3, 0, 0)
                Dim SP As New SP25(ConnectionTimeOut_internal)

                SP.EliminaConnettoreAggiornamento( _
                    NomeServer, _
                    NomeDataBase, _
                    NomeServerConnettore, _
                    NomeServizioNT)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            ' Must stay above the "Is < 3.5.0" case, which would otherwise take these versions
            ' too.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP As New SP30(ConnectionTimeOut_internal)

                ' The same four arguments, in the same order, as the SP25 call above.
                SP.SPConnettoreElimina300( _
                    NomeServer, _
                    NomeDataBase, _
                    NomeServerConnettore, _
                    NomeServizioNT)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            Case Is < New Version(3, 5, 0)
                Dim SP As New SP30(ConnectionTimeOut_internal)

                ' The 303 procedure also takes the connector server first and the NT service name
                ' second.
                SP.SPConnettoreElimina303( _
                    NomeServer, _
                    NomeDataBase, _
                    NomeServerConnettore, _
                    NomeServizioNT)
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)

            Case Else
                ' The rights flag and GUIDConnettore follow the database. NomeServerConnettore is
                ' still passed, now in last place.
                Dim SP As New SP35(ConnectionTimeOut_internal)

                ' NomeServizioNT is not passed here; GUIDConnettore identifies the connector
                ' instead.
                SP.SPConnettoreElimina350( _
                    NomeServer, _
                    NomeDataBase, _
                    SwTestaDirittiEsecuzione, _
                    GUIDConnettore, _
                    NomeServerConnettore)
                ' Forwards the connector delete call's error values.
                ImpostaValoriDiErrore(SP.ErroreProcedura, SP.DescrizioneErrore, SP.NumeroErroreProcedura)
        End Select
    End Sub

#End Region

End Class
