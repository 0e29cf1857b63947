' Forwards authorization, suspension, repair and solution-type operations to the helper classes
' SP25, SP30 and SP35, choosing the helper by database schema version. Each public method first
' fills the shared VersioneCompletaDataBase_internal and VersioneRidottaDataBase_internal fields
' if the reduced one is still Nothing, then runs a Select Case on the reduced version, builds a
' new helper with ConnectionTimeOut_internal and passes its arguments on. In the branches that run
' a helper, it then copies the helper's ErroreProcedura, DescrizioneErrore and
' NumeroErroreProcedura onto this object through ImpostaValoriDiErrore. The version lookup
' therefore has to come before the Select, and the helper call has to come before the error copy.
' The problem-type and solution-type methods send every version to SP35, while the suspension and
' repair methods use SP25 below 3.0.0 and SP30 from 3.0.0 up to below 3.5.0.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Public Class SP

#Region " Tipo Problema "

  ''' <summary>
  ''' Authorizes a workstation (Postazione) for a first-level problem type within an organization.
  ''' Every schema version runs the SP35 procedure. The outcome is reported only through
  ''' ImpostaValoriDiErrore, never as a return value.
  ''' </summary>
  Public Sub SPTipoProblema1AggiungiPostazioneAutorizzata(ByVal Server As String, _
                                                          ByVal DataBase As String, _
                                                          ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                          ByVal Organizzazione As System.Guid, _
                                                          ByVal TipoProblema1 As System.Guid, _
                                                          ByVal Postazione As System.Guid)

    ' The version is read once per instance, from the Server and DataBase of the first call that
    ' gets here. Later calls that name another server or database still dispatch on that first
    ' value. There is no locking, so concurrent first calls may each read it. If
    ' VersioneCompletaDatabase throws, the reduced field stays Nothing and the next call tries
    ' again.
    If VersioneRidottaDataBase_internal Is Nothing Then
      ' The full version is assigned before the reduced one is built. If the next statement
      ' throws, this field already holds the newly read value while the reduced field is still
      ' Nothing, so the next call reads the version again and overwrites both.
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, _
                                                                   DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    ' There is only a Case Else, so every schema version, including those below 3.0.0, goes to the
    ' SP35 procedure. Any branch for a specific version has to sit above it, because the first
    ' matching Case wins.
    Select Case VersioneRidottaDataBase_internal

      ' Once the If above finishes without an exception, the reduced field is no longer Nothing,
      ' so the Select has a value to test, although here that value cannot change the branch
      ' taken.
      Case Else

        ' A fresh helper is created for each call, so no error state carries over from an earlier
        ' operation.
        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' Server and DataBase are handed to the helper on every call, even when the cached version
        ' came from another pair in an earlier call. If this call throws, the exception leaves the
        ' method before ImpostaValoriDiErrore runs, so this object keeps the error values of the
        ' last operation that reached that line.
        SP.SPTipoProblema1AggiungiPostazioneAutorizzata350(Server, _
                                                           DataBase, _
                                                           SwTestaDirittiEsecuzione, _
                                                           Organizzazione, _
                                                           TipoProblema1, _
                                                           Postazione)
        ' Copies the helper's error flag, description and number onto this object. Callers read
        ' the outcome here, since the helper goes out of scope when the Select ends.
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Second-level variant: the workstation authorization is keyed by both TipoProblema1 and
  ''' TipoProblema2 within the organization.
  ''' </summary>
  Public Sub SPTipoProblema2AggiungiPostazioneAutorizzata(ByVal Server As String, _
                                                          ByVal DataBase As String, _
                                                          ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                          ByVal Organizzazione As System.Guid, _
                                                          ByVal TipoProblema1 As System.Guid, _
                                                          ByVal TipoProblema2 As System.Guid, _
                                                          ByVal Postazione As System.Guid)

    ' The same version check opens every public method in this file. Whichever of them is called
    ' first on the instance performs the database lookup, and the others then find the field set
    ' and skip the block.
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, _
                                                                   DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    Select Case VersioneRidottaDataBase_internal

      Case Else

        ' The local variable is named SP, like the enclosing class. Inside this Case block the
        ' name refers to the SP35 instance, so SP.Member reaches the helper, not a member of this
        ' class.
        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' Every identifier here is a Guid, so swapping two arguments still compiles. The order has
        ' to follow the SP35 method's parameter list.
        SP.SPTipoProblema2AggiungiPostazioneAutorizzata350(Server, _
                                                           DataBase, _
                                                           SwTestaDirittiEsecuzione, _
                                                           Organizzazione, _
                                                           TipoProblema1, _
                                                           TipoProblema2, _
                                                           Postazione)
        ' The SP35 error number is passed without CInt. With Option Strict On this compiles only
        ' because its type converts to the third parameter of ImpostaValoriDiErrore without
        ' narrowing. If either type changed so that the conversion narrowed, an explicit
        ' conversion would be needed here, as the SP25 and SP30 branches of the suspension and
        ' repair methods already have.
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Third-level variant, keyed by all three problem-type identifiers. The same Guid ordering
  ''' caution applies.
  ''' </summary>
  Public Sub SPTipoProblema3AggiungiPostazioneAutorizzata(ByVal Server As String, _
                                                          ByVal DataBase As String, _
                                                          ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                          ByVal Organizzazione As System.Guid, _
                                                          ByVal TipoProblema1 As System.Guid, _
                                                          ByVal TipoProblema2 As System.Guid, _
                                                          ByVal TipoProblema3 As System.Guid, _
                                                          ByVal Postazione As System.Guid)

    ' If the version lookup throws here, no helper is created and ImpostaValoriDiErrore is not
    ' called. The third-level authorization is then not attempted, and the error state stays as
    ' the previous operation left it.
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, _
                                                                   DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    Select Case VersioneRidottaDataBase_internal

      Case Else

        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' Eight arguments are forwarded in the order they were received: server, database, rights
        ' flag, organization, the three problem-type levels from first to third, and Postazione
        ' last.
        SP.SPTipoProblema3AggiungiPostazioneAutorizzata350(Server, _
                                                           DataBase, _
                                                           SwTestaDirittiEsecuzione, _
                                                           Organizzazione, _
                                                           TipoProblema1, _
                                                           TipoProblema2, _
                                                           TipoProblema3, _
                                                           Postazione)
        ' Each call that reaches this line replaces the object's error flag, description and
        ' number, so only the outcome of the last completed operation can be read. A caller
        ' running several authorizations in a row has to check after each one.
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Removal counterpart of SPTipoProblema1AggiungiPostazioneAutorizzata. It takes the same
  ''' identifiers and runs the SP35 removal procedure for every schema version.
  ''' </summary>
  Public Sub SPTipoProblema1RimuoviPostazioneAutorizzata(ByVal Server As String, _
                                                         ByVal DataBase As String, _
                                                         ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                         ByVal Organizzazione As System.Guid, _
                                                         ByVal TipoProblema1 As System.Guid, _
                                                         ByVal Postazione As System.Guid)

    ' Removal and addition share the same cached version, so if an add method ran first on this
    ' object, this block is skipped. Either way the removal goes to SP35.
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, _
                                                                   DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    Select Case VersioneRidottaDataBase_internal

      Case Else

        ' ConnectionTimeOut_internal is read when the helper is constructed. A new value assigned
        ' to it therefore takes effect on the next call of any of these methods, not on a helper
        ' that already exists.
        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' The removal takes exactly the arguments of SPTipoProblema1AggiungiPostazioneAutorizzata,
        ' in the same order. The rights flag is forwarded unchanged, and this method does not test
        ' SwTestaDirittiEsecuzione itself.
        SP.SPTipoProblema1RimuoviPostazioneAutorizzata350(Server, _
                                                          DataBase, _
                                                          SwTestaDirittiEsecuzione, _
                                                          Organizzazione, _
                                                          TipoProblema1, _
                                                          Postazione)
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Removal for a second-level problem type. Both TipoProblema1 and TipoProblema2 must be given,
  ''' in that order.
  ''' </summary>
  Public Sub SPTipoProblema2RimuoviPostazioneAutorizzata(ByVal Server As String, _
                                                         ByVal DataBase As String, _
                                                         ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                         ByVal Organizzazione As System.Guid, _
                                                         ByVal TipoProblema1 As System.Guid, _
                                                         ByVal TipoProblema2 As System.Guid, _
                                                         ByVal Postazione As System.Guid)

    ' Like every method here, this one performs the lookup only when the reduced field is Nothing,
    ' so the cost of reading the version falls on the first call made on the object.
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, _
                                                                   DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    Select Case VersioneRidottaDataBase_internal

      Case Else

        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' TipoProblema1 and TipoProblema2 are forwarded as a pair ahead of Postazione, the same
        ' layout as SPTipoProblema2AggiungiPostazioneAutorizzata, so the add and remove calls take
        ' identical argument lists.
        SP.SPTipoProblema2RimuoviPostazioneAutorizzata350(Server, _
                                                          DataBase, _
                                                          SwTestaDirittiEsecuzione, _
                                                          Organizzazione, _
                                                          TipoProblema1, _
                                                          TipoProblema2, _
                                                          Postazione)
        ' The error values are copied whether the helper reports success or failure. This method
        ' does not branch on ErroreProcedura, so interpreting it is left to the caller.
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Removal for a third-level problem type, keyed by all three problem-type identifiers.
  ''' </summary>
  Public Sub SPTipoProblema3RimuoviPostazioneAutorizzata(ByVal Server As String, _
                                                         ByVal DataBase As String, _
                                                         ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                         ByVal Organizzazione As System.Guid, _
                                                         ByVal TipoProblema1 As System.Guid, _
                                                         ByVal TipoProblema2 As System.Guid, _
                                                         ByVal TipoProblema3 As System.Guid, _
                                                         ByVal Postazione As System.Guid)

    ' The If tests only the reduced field. A full version that is already set without a reduced
    ' one, as after a failed reduction, does not stop the lookup from running again here.
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, _
                                                                   DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    Select Case VersioneRidottaDataBase_internal

      Case Else

        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' The Guids after the organization run from the first-level to the third-level problem
        ' type and end with Postazione, the same order as
        ' SPTipoProblema3AggiungiPostazioneAutorizzata. A removal can therefore reuse the
        ' arguments of the matching add.
        SP.SPTipoProblema3RimuoviPostazioneAutorizzata350(Server, _
                                                          DataBase, _
                                                          SwTestaDirittiEsecuzione, _
                                                          Organizzazione, _
                                                          TipoProblema1, _
                                                          TipoProblema2, _
                                                          TipoProblema3, _
                                                          Postazione)
        ' A failure reported by the helper is visible only through the error state copied here.
        ' The method itself returns normally unless the helper or the version lookup throws.
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Authorizes a class of hardware, given as type, producer and model identifiers, for a
  ''' first-level problem type. The OggettoHardware methods work on a single hardware item instead.
  ''' </summary>
  Public Sub SPTipoProblema1AggiungiTipoHardwareAutorizzato(ByVal Server As String, _
                                                            ByVal DataBase As String, _
                                                            ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                            ByVal Organizzazione As System.Guid, _
                                                            ByVal TipoProblema1 As System.Guid, _
                                                            ByVal TipoHardware As System.Guid, _
                                                            ByVal ProduttoreHardware As System.Guid, _
                                                            ByVal ModelloHardware As System.Guid)

    ' Even though only SP35 is used below, the version is still read on the first call. A database
    ' whose version cannot be read makes this method throw before any hardware authorization is
    ' attempted.
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, _
                                                                   DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    Select Case VersioneRidottaDataBase_internal

      Case Else

        ' Here the hardware class is described by three Guids instead of one Postazione. The
        ' helper receives eight arguments: the two strings, the flag, the organization,
        ' TipoProblema1, then TipoHardware, ProduttoreHardware and ModelloHardware.
        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' Type, producer and model are all Guids, so their order must match the SP35 signature; a
        ' swap would compile silently.
        SP.SPTipoProblema1AggiungiTipoHardwareAutorizzato350(Server, _
                                                             DataBase, _
                                                             SwTestaDirittiEsecuzione, _
                                                             Organizzazione, _
                                                             TipoProblema1, _
                                                             TipoHardware, _
                                                             ProduttoreHardware, _
                                                             ModelloHardware)
        ' No code in this method runs after the copy, so the values set here are what the caller
        ' sees on return.
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Second-level variant of the hardware-type authorization. It carries both problem-type
  ''' identifiers ahead of the hardware triple.
  ''' </summary>
  Public Sub SPTipoProblema2AggiungiTipoHardwareAutorizzato(ByVal Server As String, _
                                                            ByVal DataBase As String, _
                                                            ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                            ByVal Organizzazione As System.Guid, _
                                                            ByVal TipoProblema1 As System.Guid, _
                                                            ByVal TipoProblema2 As System.Guid, _
                                                            ByVal TipoHardware As System.Guid, _
                                                            ByVal ProduttoreHardware As System.Guid, _
                                                            ByVal ModelloHardware As System.Guid)

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, _
                                                                   DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    Select Case VersioneRidottaDataBase_internal

      Case Else

        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' Nine arguments are forwarded: the two strings, the flag, the organization, TipoProblema1
        ' and TipoProblema2, then the hardware triple. The triple keeps the same internal order of
        ' type, producer and model at every problem-type level.
        SP.SPTipoProblema2AggiungiTipoHardwareAutorizzato350(Server, _
                                                             DataBase, _
                                                             SwTestaDirittiEsecuzione, _
                                                             Organizzazione, _
                                                             TipoProblema1, _
                                                             TipoProblema2, _
                                                             TipoHardware, _
                                                             ProduttoreHardware, _
                                                             ModelloHardware)
        ' As in the other SP35-only methods, the third error argument goes through unconverted, so
        ' this line relies on the same SP35 property type as the workstation methods.
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Third-level variant of the hardware-type authorization: three problem-type identifiers
  ''' followed by the hardware triple.
  ''' </summary>
  Public Sub SPTipoProblema3AggiungiTipoHardwareAutorizzato(ByVal Server As String, _
                                                            ByVal DataBase As String, _
                                                            ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                            ByVal Organizzazione As System.Guid, _
                                                            ByVal TipoProblema1 As System.Guid, _
                                                            ByVal TipoProblema2 As System.Guid, _
                                                            ByVal TipoProblema3 As System.Guid, _
                                                            ByVal TipoHardware As System.Guid, _
                                                            ByVal ProduttoreHardware As System.Guid, _
                                                            ByVal ModelloHardware As System.Guid)

    ' If two threads call methods of the same instance for the first time together, both can run
    ' this block and assign both fields, and the later assignment wins.
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, _
                                                                   DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    Select Case VersioneRidottaDataBase_internal

      Case Else

        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' With ten arguments, this is the longest forwarding in the region. Three problem-type
        ' levels sit between the organization and the hardware triple, and the helper method name
        ' ends in 350 like every other SP35 call in this file.
        SP.SPTipoProblema3AggiungiTipoHardwareAutorizzato350(Server, _
                                                             DataBase, _
                                                             SwTestaDirittiEsecuzione, _
                                                             Organizzazione, _
                                                             TipoProblema1, _
                                                             TipoProblema2, _
                                                             TipoProblema3, _
                                                             TipoHardware, _
                                                             ProduttoreHardware, _
                                                             ModelloHardware)
        ' The copy happens only after the ten-argument call has returned, so an exception from the
        ' helper skips it.
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Removes a hardware-type authorization for a first-level problem type. It takes the same type,
  ''' producer and model triple used when adding.
  ''' </summary>
  Public Sub SPTipoProblema1RimuoviTipoHardwareAutorizzato(ByVal Server As String, _
                                                           ByVal DataBase As String, _
                                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                           ByVal Organizzazione As System.Guid, _
                                                           ByVal TipoProblema1 As System.Guid, _
                                                           ByVal TipoHardware As System.Guid, _
                                                           ByVal ProduttoreHardware As System.Guid, _
                                                           ByVal ModelloHardware As System.Guid)

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, _
                                                                   DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    Select Case VersioneRidottaDataBase_internal

      Case Else

        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' The removal repeats the add method's argument list exactly, so type, producer and model
        ' must be given in the same order as when the authorization was added. Any other order is
        ' passed on to the helper as a different combination.
        SP.SPTipoProblema1RimuoviTipoHardwareAutorizzato350(Server, _
                                                            DataBase, _
                                                            SwTestaDirittiEsecuzione, _
                                                            Organizzazione, _
                                                            TipoProblema1, _
                                                            TipoHardware, _
                                                            ProduttoreHardware, _
                                                            ModelloHardware)
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Removes a hardware-type authorization for a second-level problem type.
  ''' </summary>
  Public Sub SPTipoProblema2RimuoviTipoHardwareAutorizzato(ByVal Server As String, _
                                                           ByVal DataBase As String, _
                                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                           ByVal Organizzazione As System.Guid, _
                                                           ByVal TipoProblema1 As System.Guid, _
                                                           ByVal TipoProblema2 As System.Guid, _
                                                           ByVal TipoHardware As System.Guid, _
                                                           ByVal ProduttoreHardware As System.Guid, _
                                                           ByVal ModelloHardware As System.Guid)

    ' The version is not used to pick a helper in this method, but reading it here still fills the
    ' cache that the suspension and repair methods later dispatch on.
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, _
                                                                   DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    Select Case VersioneRidottaDataBase_internal

      Case Else
        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' TipoProblema1 and TipoProblema2 come before the hardware triple, mirroring
        ' SPTipoProblema2AggiungiTipoHardwareAutorizzato parameter for parameter.
        SP.SPTipoProblema2RimuoviTipoHardwareAutorizzato350(Server, _
                                                            DataBase, _
                                                            SwTestaDirittiEsecuzione, _
                                                            Organizzazione, _
                                                            TipoProblema1, _
                                                            TipoProblema2, _
                                                            TipoHardware, _
                                                            ProduttoreHardware, _
                                                            ModelloHardware)
        ' This method has no exception handler, so if the helper call throws, this line is skipped
        ' and the exception reaches the caller unchanged.
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Removes a hardware-type authorization for a third-level problem type. Ten Guid-typed
  ''' parameters follow the strings and the flag, so argument order is the only guard against
  ''' mix-ups.
  ''' </summary>
  Public Sub SPTipoProblema3RimuoviTipoHardwareAutorizzato(ByVal Server As String, _
                                                           ByVal DataBase As String, _
                                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                           ByVal Organizzazione As System.Guid, _
                                                           ByVal TipoProblema1 As System.Guid, _
                                                           ByVal TipoProblema2 As System.Guid, _
                                                           ByVal TipoProblema3 As System.Guid, _
                                                           ByVal TipoHardware As System.Guid, _
                                                           ByVal ProduttoreHardware As System.Guid, _
                                                           ByVal ModelloHardware As System.Guid)

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, _
                                                                   DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    Select Case VersioneRidottaDataBase_internal

      Case Else

        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' The three problem-type levels are passed from first to third and are followed by the
        ' hardware triple, the same layout that SPTipoProblema3AggiungiTipoHardwareAutorizzato
        ' uses.
        SP.SPTipoProblema3RimuoviTipoHardwareAutorizzato350(Server, _
                                                            DataBase, _
                                                            SwTestaDirittiEsecuzione, _
                                                            Organizzazione, _
                                                            TipoProblema1, _
                                                            TipoProblema2, _
                                                            TipoProblema3, _
                                                            TipoHardware, _
                                                            ProduttoreHardware, _
                                                            ModelloHardware)
        ' After a successful removal, the values copied here overwrite any error left by an
        ' earlier add or remove on this object.
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Authorizes one hardware item, identified by a single Hardware Guid rather than by the type,
  ''' producer and model triple.
  ''' </summary>
  Public Sub SPTipoProblema1AggiungiOggettoHardwareAutorizzato(ByVal Server As String, _
                                                               ByVal DataBase As String, _
                                                               ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                               ByVal Organizzazione As System.Guid, _
                                                               ByVal TipoProblema1 As System.Guid, _
                                                               ByVal Hardware As System.Guid)

    ' Single-item authorizations use the same cached version and the same SP35-only dispatch as
    ' the workstation and hardware-type methods above.
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, _
                                                                   DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    Select Case VersioneRidottaDataBase_internal

      Case Else

        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' A single Hardware Guid stands in place of the type, producer and model triple. The call
        ' therefore has six arguments, the same count as the first-level workstation methods, with
        ' Hardware in the position Postazione holds there.
        SP.SPTipoProblema1AggiungiOggettoHardwareAutorizzato350(Server, _
                                                                DataBase, _
                                                                SwTestaDirittiEsecuzione, _
                                                                Organizzazione, _
                                                                TipoProblema1, _
                                                                Hardware)
        ' Both the workstation and the single-item methods end with one Guid after the problem
        ' types, so calling the wrong method of the pair still compiles. Only the method name
        ' tells them apart.
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Second-level variant of the single-item authorization.
  ''' </summary>
  Public Sub SPTipoProblema2AggiungiOggettoHardwareAutorizzato(ByVal Server As String, _
                                                               ByVal DataBase As String, _
                                                               ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                               ByVal Organizzazione As System.Guid, _
                                                               ByVal TipoProblema1 As System.Guid, _
                                                               ByVal TipoProblema2 As System.Guid, _
                                                               ByVal Hardware As System.Guid)

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, _
                                                                   DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    Select Case VersioneRidottaDataBase_internal

      Case Else

        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' Seven arguments are forwarded: the two strings, the flag, the organization, both
        ' problem-type levels, and the Hardware Guid last.
        SP.SPTipoProblema2AggiungiOggettoHardwareAutorizzato350(Server, _
                                                                DataBase, _
                                                                SwTestaDirittiEsecuzione, _
                                                                Organizzazione, _
                                                                TipoProblema1, _
                                                                TipoProblema2, _
                                                                Hardware)
        ' The outcome reported for the second-level single-item authorization replaces the error
        ' state on this object.
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Third-level variant of the single-item authorization.
  ''' </summary>
  Public Sub SPTipoProblema3AggiungiOggettoHardwareAutorizzato(ByVal Server As String, _
                                                               ByVal DataBase As String, _
                                                               ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                               ByVal Organizzazione As System.Guid, _
                                                               ByVal TipoProblema1 As System.Guid, _
                                                               ByVal TipoProblema2 As System.Guid, _
                                                               ByVal TipoProblema3 As System.Guid, _
                                                               ByVal Hardware As System.Guid)

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, _
                                                                   DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    Select Case VersioneRidottaDataBase_internal

      Case Else

        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' The third-level problem type is inserted between TipoProblema2 and Hardware, giving
        ' eight arguments in declaration order.
        SP.SPTipoProblema3AggiungiOggettoHardwareAutorizzato350(Server, _
                                                                DataBase, _
                                                                SwTestaDirittiEsecuzione, _
                                                                Organizzazione, _
                                                                TipoProblema1, _
                                                                TipoProblema2, _
                                                                TipoProblema3, _
                                                                Hardware)
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Removes a single-item hardware authorization for a first-level problem type.
  ''' </summary>
  Public Sub SPTipoProblema1RimuoviOggettoHardwareAutorizzato(ByVal Server As String, _
                                                              ByVal DataBase As String, _
                                                              ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                              ByVal Organizzazione As System.Guid, _
                                                              ByVal TipoProblema1 As System.Guid, _
                                                              ByVal Hardware As System.Guid)

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, _
                                                                   DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    Select Case VersioneRidottaDataBase_internal

      Case Else

        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' This call takes the same six arguments as
        ' SPTipoProblema1AggiungiOggettoHardwareAutorizzato, with the Hardware Guid in the same
        ' last position as in the add call.
        SP.SPTipoProblema1RimuoviOggettoHardwareAutorizzato350(Server, _
                                                               DataBase, _
                                                               SwTestaDirittiEsecuzione, _
                                                               Organizzazione, _
                                                               TipoProblema1, _
                                                               Hardware)
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Removes a single-item hardware authorization for a second-level problem type.
  ''' </summary>
  Public Sub SPTipoProblema2RimuoviOggettoHardwareAutorizzato(ByVal Server As String, _
                                                              ByVal DataBase As String, _
                                                              ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                              ByVal Organizzazione As System.Guid, _
                                                              ByVal TipoProblema1 As System.Guid, _
                                                              ByVal TipoProblema2 As System.Guid, _
                                                              ByVal Hardware As System.Guid)

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, _
                                                                   DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    Select Case VersioneRidottaDataBase_internal

      Case Else

        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' The second-level removal forwards TipoProblema1 and TipoProblema2 before Hardware, the
        ' same order that SPTipoProblema2AggiungiOggettoHardwareAutorizzato uses.
        SP.SPTipoProblema2RimuoviOggettoHardwareAutorizzato350(Server, _
                                                               DataBase, _
                                                               SwTestaDirittiEsecuzione, _
                                                               Organizzazione, _
                                                               TipoProblema1, _
                                                               TipoProblema2, _
                                                               Hardware)
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Removes a single-item hardware authorization for a third-level problem type.
  ''' </summary>
  Public Sub SPTipoProblema3RimuoviOggettoHardwareAutorizzato(ByVal Server As String, _
                                                              ByVal DataBase As String, _
                                                              ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                              ByVal Organizzazione As System.Guid, _
                                                              ByVal TipoProblema1 As System.Guid, _
                                                              ByVal TipoProblema2 As System.Guid, _
                                                              ByVal TipoProblema3 As System.Guid, _
                                                              ByVal Hardware As System.Guid)

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, _
                                                                   DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    Select Case VersioneRidottaDataBase_internal

      Case Else

        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' The problem-type levels go from first to third and Hardware comes last, matching
        ' SPTipoProblema3AggiungiOggettoHardwareAutorizzato.
        SP.SPTipoProblema3RimuoviOggettoHardwareAutorizzato350(Server, _
                                                               DataBase, _
                                                               SwTestaDirittiEsecuzione, _
                                                               Organizzazione, _
                                                               TipoProblema1, _
                                                               TipoProblema2, _
                                                               TipoProblema3, _
                                                               Hardware)
        ' This is the last copy in the problem-type region. Like the others, it runs only when the
        ' helper call returns normally.
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

#End Region

#Region " Sospensione "

  ''' <summary>
  ''' Creates or updates a suspension. Unlike the problem-type methods, this one dispatches across
  ''' SP25, SP30 and SP35 according to the schema version.
  ''' </summary>
  Public Sub SPSospensioneCreaOModifica(ByVal NomeServer As String, _
                                        ByVal NomeDataBase As String, _
                                        ByVal SwTestaDirittiEsecuzione As Boolean, _
                                        ByVal SIDOrganizzazione As System.Guid, _
                                        ByVal SIDSospensione As System.Guid, _
                                        ByVal DescrizioneSospensione As String, _
                                        ByVal SwDisabled As Boolean)

    ' This method names its parameters NomeServer and NomeDataBase. They play the same role as
    ' Server and DataBase elsewhere, feeding both the version lookup and the helper call in each
    ' branch.
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, _
                                                                   NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    ' Cases are tested top to bottom and the first match runs, so their order defines the ranges.
    ' The ranges are: below 3.0.0, 3.0.0 to 3.0.2, 3.0.3 up to 3.4.x, and 3.5.0 upward.
    Select Case VersioneRidottaDataBase_internal

      ' On these schemas, SwTestaDirittiEsecuzione and SwDisabled are not passed on, so the
      ' caller's values for them have no effect.
      Case Is < New Version(3, 0, 0)

        ' Each Case block declares its own local SP, so the same name can hold an SP25, an SP30 or
        ' an SP35 without a conflict. Its type depends on the branch taken. The Is < and To tests
        ' rely on the comparison operators that System.Version defines.
        Dim SP As New SP25(ConnectionTimeOut_internal)
        ' The SP25 method is named NuovaSospensione rather than following the CreaOModifica
        ' pattern, and it receives only server, database, organization, suspension and
        ' description. A cached version of 2.9.5, for instance, lands here.
        SP.NuovaSospensione(NomeServer, _
                            NomeDataBase, _
                            SIDOrganizzazione, _
                            SIDSospensione, _
                            DescrizioneSospensione)
        ' The SP25 and SP30 error numbers go through CInt, while SP35's is passed as is. Under
        ' Option Strict On, any narrowing to Integer must be explicit, and an out-of-range value
        ' would throw OverflowException here.
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      CInt(SP.NumeroErroreProcedura))

      ' Both ends are inclusive: 3.0.0, 3.0.1 and 3.0.2 all use the 300 procedure.
      Case New Version(3, 0, 0) To New Version(3, 0, 2)

        Dim SP As New SP30(ConnectionTimeOut_internal)
        SP.SPSospensioneCreaOModifica300(NomeServer, _
                                         NomeDataBase, _
                                         SIDOrganizzazione, _
                                         SIDSospensione, _
                                         DescrizioneSospensione)
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      CInt(SP.NumeroErroreProcedura))

      ' Only versions not matched above reach this Case, which in practice means 3.0.3 up to
      ' 3.4.x. Moving it above the previous Case would send 3.0.0 to 3.0.2 here as well.
      Case Is < New Version(3, 5, 0)

        ' Both SP30 ranges use the same helper class and differ only in the procedure they call:
        ' 300 for 3.0.0 to 3.0.2, and 303 from 3.0.3 on.
        Dim SP As New SP30(ConnectionTimeOut_internal)
        ' A cached version of 3.4.7 fails the first two tests, since it is not below 3.0.0 and
        ' lies above 3.0.2, and it is below 3.5.0, so it runs the 303 procedure.
        SP.SPSospensioneCreaOModifica303(NomeServer, _
                                         NomeDataBase, _
                                         SIDOrganizzazione, _
                                         SIDSospensione, _
                                         DescrizioneSospensione)
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      CInt(SP.NumeroErroreProcedura))

      ' Covers 3.5.0 and later. This is the only branch that forwards SwTestaDirittiEsecuzione and
      ' SwDisabled, and its error number goes through without conversion.
      Case Else

        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' Seven arguments go through here against five in the older branches: the rights flag
        ' after the database name, and SwDisabled after the description. A cached version of
        ' exactly 3.5.0 already takes this branch, because the previous Case needs a value
        ' strictly below it.
        SP.SPSospensioneCreaOModifica350(NomeServer, _
                                         NomeDataBase, _
                                         SwTestaDirittiEsecuzione, _
                                         SIDOrganizzazione, _
                                         SIDSospensione, _
                                         DescrizioneSospensione, _
                                         SwDisabled)
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Deletes a suspension, using the same four version ranges as SPSospensioneCreaOModifica. The
  ''' rights flag is forwarded only from 3.5.0 on.
  ''' </summary>
  Public Sub SPSospensioneElimina(ByVal Server As String, _
                                  ByVal DataBase As String, _
                                  ByVal SwTestaDirittiEsecuzione As Boolean, _
                                  ByVal Organizzazione As System.Guid, _
                                  ByVal Sospensione As System.Guid)

    ' This method uses the names Server and DataBase, while its create-or-modify counterpart uses
    ' NomeServer and NomeDataBase. The lookup and caching behave the same in both.
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, _
                                                                   DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    ' Same case order as in SPSospensioneCreaOModifica; any change to the ranges has to be made in
    ' both methods.
    Select Case VersioneRidottaDataBase_internal

      ' For example, a cached 2.7.0 is below 3.0.0 and takes this SP25 branch. Its deletion method
      ' is EliminaSospensione, which receives only the server, the database and the two
      ' identifiers.
      Case Is < New Version(3, 0, 0)

        Dim SP As New SP25(ConnectionTimeOut_internal)
        SP.EliminaSospensione(Server, _
                              DataBase, _
                              Organizzazione, _
                              Sospensione)
        ' If CInt overflows here, the deletion call has already returned. The OverflowException
        ' then reaches the caller, and the error values are not copied.
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      CInt(SP.NumeroErroreProcedura))

      ' Both ends are inclusive, so 3.0.0 and 3.0.2 themselves use SPSospensioneElimina300.
      Case New Version(3, 0, 0) To New Version(3, 0, 2)

        Dim SP As New SP30(ConnectionTimeOut_internal)
        SP.SPSospensioneElimina300(Server, _
                                   DataBase, _
                                   Organizzazione, _
                                   Sospensione)
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      CInt(SP.NumeroErroreProcedura))

      ' Only versions from 3.0.3 up to anything below 3.5.0 reach this branch, such as 3.2.0. They
      ' run SPSospensioneElimina303 on the same SP30 class.
      Case Is < New Version(3, 5, 0)

        Dim SP As New SP30(ConnectionTimeOut_internal)
        SP.SPSospensioneElimina303(Server, _
                                   DataBase, _
                                   Organizzazione, _
                                   Sospensione)
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      CInt(SP.NumeroErroreProcedura))

      Case Else

        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' From 3.5.0 the rights flag follows the database name. Unlike the create-or-modify
        ' branch, the deletion takes no SwDisabled argument.
        SP.SPSospensioneElimina350(Server, _
                                   DataBase, _
                                   SwTestaDirittiEsecuzione, _
                                   Organizzazione, _
                                   Sospensione)
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

#End Region

#Region " Riparazione "

  ''' <summary>
  ''' Creates or updates a repair. This method has no SwTestaDirittiEsecuzione parameter, so no
  ''' rights flag reaches any procedure. It dispatches on the same version ranges as the suspension
  ''' methods.
  ''' </summary>
  Public Sub SPRiparazioneCreaOModifica(ByVal Server As String, _
                                        ByVal DataBase As String, _
                                        ByVal Organizzazione As System.Guid, _
                                        ByVal Riparazione As System.Guid, _
                                        ByVal Descrizione As String)

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, _
                                                                   DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If

    ' First match wins, as in the suspension methods: below 3.0.0, then 3.0.0 to 3.0.2 inclusive,
    ' then the remaining versions below 3.5.0.
    Select Case VersioneRidottaDataBase_internal

      Case Is < New Version(3, 0, 0)

        Dim SP As New SP25(ConnectionTimeOut_internal)
        ' SP25 names this operation NuovaRiparazione. A cached version such as 2.9.0 lands here,
        ' with the description passed after the two identifiers.
        SP.NuovaRiparazione(Server, _
                            DataBase, _
                            Organizzazione, _
                            Riparazione, _
                            Descrizione)
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      CInt(SP.NumeroErroreProcedura))

      Case New Version(3, 0, 0) To New Version(3, 0, 2)

        Dim SP As New SP30(ConnectionTimeOut_internal)
        ' For example, a cached 3.0.0 matches the lower bound of this inclusive range and runs
        ' SPRiparazioneCreaOModifica300.
        SP.SPRiparazioneCreaOModifica300(Server, _
                                         DataBase, _
                                         Organizzazione, _
                                         Riparazione, _
                                         Descrizione)
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      CInt(SP.NumeroErroreProcedura))

      Case Is < New Version(3, 5, 0)

        Dim SP As New SP30(ConnectionTimeOut_internal)
        ' For example, a cached 3.1.4 is above 3.0.2 and below 3.5.0, so it reaches
        ' SPRiparazioneCreaOModifica303 on SP30.
        SP.SPRiparazioneCreaOModifica303(Server, _
                                         DataBase, _
                                         Organizzazione, _
                                         Riparazione, _
                                         Descrizione)
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      CInt(SP.NumeroErroreProcedura))

      Case Else

    End Select

  End Sub

  ''' <summary>
  ''' Deletes a repair, with the same parameters (minus the description) and the same version ranges
  ''' as SPRiparazioneCreaOModifica.
  ''' </summary>
  Public Sub SPRiparazioneElimina(ByVal Server As String, _
                                  ByVal DataBase As String, _
                                  ByVal Organizzazione As System.Guid, _
                                  ByVal Riparazione As System.Guid)

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, _
                                                                   DataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If

    ' Keep these ranges in step with SPRiparazioneCreaOModifica, so that creation and deletion use
    ' procedures from the same helper generation.
    Select Case VersioneRidottaDataBase_internal

      Case Is < New Version(3, 0, 0)

        Dim SP As New SP25(ConnectionTimeOut_internal)
        ' SP25 calls this operation EliminaRiparazione. It receives the organization and repair
        ' identifiers after the server and database.
        SP.EliminaRiparazione(Server, _
                              DataBase, _
                              Organizzazione, _
                              Riparazione)
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      CInt(SP.NumeroErroreProcedura))

      Case New Version(3, 0, 0) To New Version(3, 0, 2)

        Dim SP As New SP30(ConnectionTimeOut_internal)
        ' This branch uses the same SP30 class as the next one. Only the procedure suffix, 300 or
        ' 303, differs between the two ranges.
        SP.SPRiparazioneElimina300(Server, _
                                   DataBase, _
                                   Organizzazione, _
                                   Riparazione)
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      CInt(SP.NumeroErroreProcedura))

      Case Is < New Version(3, 5, 0)

        Dim SP As New SP30(ConnectionTimeOut_internal)
        ' A cached 3.4.9 still ends here, because the comparison is against 3.5.0 exactly and the
        ' Build part counts in it.
        SP.SPRiparazioneElimina303(Server, _
                                   DataBase, _
                                   Organizzazione, _
                                   Riparazione)
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      CInt(SP.NumeroErroreProcedura))

      Case Else

    End Select

  End Sub

#End Region

#Region " Tipo Soluzione "

  ''' <summary>
  ''' Creates or updates a first-level solution type with its description, notes and disabled flag.
  ''' Every schema version runs the SP35 procedure.
  ''' </summary>
  Public Sub SPTipoSoluzione1CreaOModifica(ByVal NomeServer As String, _
                                           ByVal NomeDataBase As String, _
                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                           ByVal SIDOrganizzazione As System.Guid, _
                                           ByVal SIDTipoSoluzione1 As System.Guid, _
                                           ByVal DescrizioneTipoSoluzione1 As String, _
                                           ByVal SwDisabled As Boolean, _
                                           ByVal NoteTipoSoluzione1 As String)

    ' The version lookup uses NomeServer and NomeDataBase, the same strings that are then
    ' forwarded to the helper.
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, _
                                                                   NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    Select Case VersioneRidottaDataBase_internal

      Case Else

        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' The description and the notes are both strings, separated only by SwDisabled, so
        ' exchanging them would compile unnoticed.
        SP.SPTipoSoluzione1CreaOModifica350(NomeServer, _
                                            NomeDataBase, _
                                            SwTestaDirittiEsecuzione, _
                                            SIDOrganizzazione, _
                                            SIDTipoSoluzione1, _
                                            DescrizioneTipoSoluzione1, _
                                            SwDisabled, _
                                            NoteTipoSoluzione1)
        ' The SP35 error number reaches ImpostaValoriDiErrore unconverted, as in the problem-type
        ' region. Only the suspension and repair methods convert the error number with CInt.
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Second-level solution type. SIDTipoSoluzione1 is passed together with SIDTipoSoluzione2, in
  ''' that order.
  ''' </summary>
  Public Sub SPTipoSoluzione2CreaOModifica(ByVal NomeServer As String, _
                                           ByVal NomeDataBase As String, _
                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                           ByVal SIDOrganizzazione As System.Guid, _
                                           ByVal SIDTipoSoluzione1 As System.Guid, _
                                           ByVal SIDTipoSoluzione2 As System.Guid, _
                                           ByVal DescrizioneTipoSoluzione2 As String, _
                                           ByVal SwDisabled As Boolean, _
                                           ByVal NoteTipoSoluzione2 As String)

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, _
                                                                   NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    Select Case VersioneRidottaDataBase_internal

      Case Else

        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' Nine arguments are forwarded. After the organization come SIDTipoSoluzione1 and
        ' SIDTipoSoluzione2, then the description, SwDisabled and the notes, the same string,
        ' flag, string layout as the first-level method.
        SP.SPTipoSoluzione2CreaOModifica350(NomeServer, _
                                            NomeDataBase, _
                                            SwTestaDirittiEsecuzione, _
                                            SIDOrganizzazione, _
                                            SIDTipoSoluzione1, _
                                            SIDTipoSoluzione2, _
                                            DescrizioneTipoSoluzione2, _
                                            SwDisabled, _
                                            NoteTipoSoluzione2)
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Third-level solution type, keyed by all three solution-type identifiers. All schema versions
  ''' use SP35.
  ''' </summary>
  Public Sub SPTipoSoluzione3CreaOModifica(ByVal NomeServer As String, _
                                           ByVal NomeDataBase As String, _
                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                           ByVal SIDOrganizzazione As System.Guid, _
                                           ByVal SIDTipoSoluzione1 As System.Guid, _
                                           ByVal SIDTipoSoluzione2 As System.Guid, _
                                           ByVal SIDTipoSoluzione3 As System.Guid, _
                                           ByVal DescrizioneTipoSoluzione3 As String, _
                                           ByVal SwDisabled As Boolean, _
                                           ByVal NoteTipoSoluzione3 As String)

    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, _
                                                                   NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, _
                                                     VersioneCompletaDataBase_internal.Minor, _
                                                     VersioneCompletaDataBase_internal.Build)
    End If
    
    Select Case VersioneRidottaDataBase_internal

      Case Else

        Dim SP As New SP35(ConnectionTimeOut_internal)
        ' Ten arguments are forwarded: the three solution-type identifiers from first to third,
        ' then description, SwDisabled and notes. DescrizioneTipoSoluzione3 and NoteTipoSoluzione3
        ' sit on either side of the flag, as at the other two levels.
        SP.SPTipoSoluzione3CreaOModifica350(NomeServer, _
                                            NomeDataBase, _
                                            SwTestaDirittiEsecuzione, _
                                            SIDOrganizzazione, _
                                            SIDTipoSoluzione1, _
                                            SIDTipoSoluzione2, _
                                            SIDTipoSoluzione3, _
                                            DescrizioneTipoSoluzione3, _
                                            SwDisabled, _
                                            NoteTipoSoluzione3)
        ' Like the other SP35-only methods, this one exposes the helper's outcome only through the
        ' error state set here.
        Call Me.ImpostaValoriDiErrore(SP.ErroreProcedura, _
                                      SP.DescrizioneErrore, _
                                      SP.NumeroErroreProcedura)

    End Select

  End Sub

#End Region

End Class
