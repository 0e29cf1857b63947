' Routes create, update and delete requests for cost centres, areas, buildings and hardware
' components to the handler class that matches the target database's version. Each public method
' first makes sure the shared fields VersioneCompletaDataBase_internal and
' VersioneRidottaDataBase_internal are filled. It then compares the three-part version against
' fixed boundaries and picks SP25, one of two SP30 method variants, or SP35. Every call builds a
' new handler with ConnectionTimeOut_internal, runs one operation and copies that handler's error
' flag, text and number back through ImpostaValoriDiErrore. The version is cached on the instance,
' so the server and database named in the first call decide how all later calls are routed.
Partial Public Class SP

#Region " Sezione Centri di Costo Semplice "

  ''' <summary>
  ''' Sends a simple cost-centre create or update to the handler for the cached database version.
  ''' Three bands are covered, all below 3.5.0, and the handler that runs supplies the error state
  ''' this class exposes.
  ''' </summary>
  Public Sub SPCostoCreaOModifica(NomeServer As String, NomeDataBase As String, SIDOrganizzazione As Guid, SIDCentroCosto As Guid, DescrizioneCentroCosto As String)

    ' Ottiene la versione del database se non è già stata ottenuta
    If VersioneRidottaDataBase_internal Is Nothing Then
      ' Runs only on the first call on this instance. Later calls reuse the cached value even if
      ' they pass a different NomeServer or NomeDataBase, so one instance should only be pointed
      ' at one database. If VersioneCompletaDatabase returns Nothing, reading Major on the next
      ' line throws.
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    ' Case clauses are tested top to bottom using the Version comparison operators, so each later
    ' clause only sees versions that the earlier ones rejected. Reordering the clauses changes
    ' which handler runs.
    Select Case VersioneRidottaDataBase_internal

      ' Every version below 3.0.0, for example 2.5.1, goes to SP25, whose method names differ from
      ' the SP30 ones while the argument order stays the same.
      Case < New Version(3, 0, 0)

        ' A new handler is made for each call and receives only the connection timeout. Server and
        ' database travel as arguments, and the handler's error values are read back right after
        ' the call.
        Dim sp25 As New SP25(ConnectionTimeOut_internal)
        sp25.NuovoCentroCosto(NomeServer, NomeDataBase, SIDOrganizzazione, SIDCentroCosto, DescrizioneCentroCosto)
        'Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp25.ErroreProcedura, sp25.DescrizioneErrore, sp25.NumeroErroreProcedura)

      ' The To range includes both ends, so 3.0.0, 3.0.1 and 3.0.2 use the 300 variant.
      Case New Version(3, 0, 0) To New Version(3, 0, 2)

        Dim sp30 As New SP30(ConnectionTimeOut_internal)
        sp30.SPCostoCreaOModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDCentroCosto, DescrizioneCentroCosto)
        'Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp30.ErroreProcedura, sp30.DescrizioneErrore, sp30.NumeroErroreProcedura)

      ' Only reached for versions of 3.0.3 or more, so this covers 3.0.3 up to 3.4.x with the 303
      ' variant. There is no Case Else: for 3.5.0 or later no handler runs and this method never
      ' calls ImpostaValoriDiErrore.
      Case < New Version(3, 5, 0)

        Dim sp30 As New SP30(ConnectionTimeOut_internal)
        sp30.SPCostoCreaOModifica303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDCentroCosto, DescrizioneCentroCosto)
        'Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp30.ErroreProcedura, sp30.DescrizioneErrore, sp30.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Deletes a simple cost centre using the same routing as SPCostoCreaOModifica: SP25 below 3.0.0,
  ''' the SP30 300 variant for 3.0.0 to 3.0.2, the SP30 303 variant below 3.5.0, and nothing for
  ''' later versions.
  ''' </summary>
  Public Sub SPCostoElimina(NomeServer As String, NomeDataBase As String, SIDOrganizzazione As Guid, SIDCentroCosto As Guid)

    ' Ottiene la versione del database se non è già stata ottenuta
    If VersioneRidottaDataBase_internal Is Nothing Then
      ' Same lazy fill as in every other method here; whichever public method runs first on the
      ' instance pays for the version lookup.
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    ' Compares the cached trimmed version, not the full one, so a Revision number never moves a
    ' database into another band.
    Select Case VersioneRidottaDataBase_internal

      Case < New Version(3, 0, 0)
        Dim sp25 As New SP25(ConnectionTimeOut_internal)
        ' The SP25 call has no 300/303 suffix; its name differs, but the identifiers go in the
        ' same order as for SP30.
        sp25.EliminaCentroCosto(NomeServer, NomeDataBase, SIDOrganizzazione, SIDCentroCosto)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp25.ErroreProcedura, sp25.DescrizioneErrore, sp25.NumeroErroreProcedura)

      Case New Version(3, 0, 0) To New Version(3, 0, 2)

        Dim sp30 As New SP30(ConnectionTimeOut_internal)
        sp30.SPCostoElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDCentroCosto)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp30.ErroreProcedura, sp30.DescrizioneErrore, sp30.NumeroErroreProcedura)

      ' Catches 3.0.3 through 3.4.x only. Versions from 3.5.0 upward match no clause, and this
      ' call leaves the error values untouched.
      Case < New Version(3, 5, 0)
        Dim sp30 As New SP30(ConnectionTimeOut_internal)
        sp30.SPCostoElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDCentroCosto)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp30.ErroreProcedura, sp30.DescrizioneErrore, sp30.NumeroErroreProcedura)

    End Select

  End Sub

#End Region

#Region " Sezione SubCento Costo Semplice "

  ''' <summary>
  ''' Creates or updates a second-level entry under SIDCentroCosto. Parent and child identifiers
  ''' pass unchanged to every handler variant, using the same three version bands and with no branch
  ''' for 3.5.0 or later.
  ''' </summary>
  Public Sub SPSubCostoCreaOModifica(NomeServer As String, NomeDataBase As String, SIDOrganizzazione As Guid, SIDCentroCosto As Guid, SIDCentroSubCosto As Guid, DescrizioneCentroSubCosto As String)

    ' Ottiene la versione del database se non è già stata ottenuta
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    ' Uses the trimmed version cached by whichever method ran first on this instance.
    Select Case VersioneRidottaDataBase_internal

      Case < New Version(3, 0, 0)

        Dim sp25 As New SP25(ConnectionTimeOut_internal)
        ' SP25 uses its own name, NuovoCentroSubCosto, but keeps the argument order of the SP30
        ' variants.
        sp25.NuovoCentroSubCosto(NomeServer, NomeDataBase, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto, DescrizioneCentroSubCosto)
        'Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp25.ErroreProcedura, sp25.DescrizioneErrore, sp25.NumeroErroreProcedura)

      Case New Version(3, 0, 0) To New Version(3, 0, 2)

        Dim sp30 As New SP30(ConnectionTimeOut_internal)
        sp30.SPSubCostoCreaOModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto, DescrizioneCentroSubCosto)
        'Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp30.ErroreProcedura, sp30.DescrizioneErrore, sp30.NumeroErroreProcedura)

      ' Second SP30 band, 3.0.3 to 3.4.x; the inclusive range above has already taken 3.0.0 to
      ' 3.0.2.
      Case < New Version(3, 5, 0)

        Dim sp30 As New SP30(ConnectionTimeOut_internal)
        sp30.SPSubCostoCreaOModifica303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto, DescrizioneCentroSubCosto)
        'Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp30.ErroreProcedura, sp30.DescrizioneErrore, sp30.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Deletes a second-level entry identified by organization, parent and child identifiers. Routing
  ''' matches the other simple cost-centre methods, so a database at 3.5.0 or later receives no
  ''' call.
  ''' </summary>
  Public Sub SPSubCostoElimina(NomeServer As String, NomeDataBase As String, SIDOrganizzazione As Guid, SIDCentroCosto As Guid, SIDCentroSubCosto As Guid)

    ' Ottiene la versione del database se non è già stata ottenuta
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    ' Three clauses with no Case Else; a version outside them leaves the method with nothing
    ' executed.
    Select Case VersioneRidottaDataBase_internal

      Case < New Version(3, 0, 0)
        Dim sp25 As New SP25(ConnectionTimeOut_internal)
        sp25.EliminaCentroSubCosto(NomeServer, NomeDataBase, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp25.ErroreProcedura, sp25.DescrizioneErrore, sp25.NumeroErroreProcedura)

      Case New Version(3, 0, 0) To New Version(3, 0, 2)

        Dim sp30 As New SP30(ConnectionTimeOut_internal)
        sp30.SPSubCostoElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp30.ErroreProcedura, sp30.DescrizioneErrore, sp30.NumeroErroreProcedura)

      ' 3.0.3 up to 3.4.x land here with the 303 variant.
      Case < New Version(3, 5, 0)
        Dim sp30 As New SP30(ConnectionTimeOut_internal)
        sp30.SPSubCostoElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp30.ErroreProcedura, sp30.DescrizioneErrore, sp30.NumeroErroreProcedura)

    End Select

  End Sub

#End Region

#Region " Sezione sub Sub Cento Costo Semplice "

  ''' <summary>
  ''' Creates or updates a third-level entry. The whole chain of organization, first-, second- and
  ''' third-level identifiers is forwarded in the same order to every handler.
  ''' </summary>
  Public Sub SPSubSubCostoCreaOModifica(NomeServer As String, NomeDataBase As String, SIDOrganizzazione As Guid, SIDCentroCosto As Guid, SIDCentroSubCosto As Guid, SIDCentroSubSubCosto As Guid, DescrizioneCentroSubSubCosto As String)

    ' Ottiene la versione del database se non è già stata ottenuta
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    ' Same three-band routing as the other simple cost-centre methods, driven by the cached
    ' trimmed version.
    Select Case VersioneRidottaDataBase_internal

      Case < New Version(3, 0, 0)

        Dim sp25 As New SP25(ConnectionTimeOut_internal)
        sp25.NuovoCentroSubSubCosto(NomeServer, NomeDataBase, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, DescrizioneCentroSubSubCosto)
        'Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp25.ErroreProcedura, sp25.DescrizioneErrore, sp25.NumeroErroreProcedura)

      Case New Version(3, 0, 0) To New Version(3, 0, 2)

        Dim sp30 As New SP30(ConnectionTimeOut_internal)
        sp30.SPSubSubCostoCreaOModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, DescrizioneCentroSubSubCosto)
        'Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp30.ErroreProcedura, sp30.DescrizioneErrore, sp30.NumeroErroreProcedura)

      ' 3.0.3 through 3.4.x use the 303 variant; higher versions fall through the Select with no
      ' effect.
      Case < New Version(3, 5, 0)

        Dim sp30 As New SP30(ConnectionTimeOut_internal)
        sp30.SPSubSubCostoCreaOModifica303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, DescrizioneCentroSubSubCosto)
        'Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp30.ErroreProcedura, sp30.DescrizioneErrore, sp30.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Deletes a third-level entry by its full identifier chain, following the same three-band
  ''' routing as SPSubSubCostoCreaOModifica.
  ''' </summary>
  Public Sub SPSubSubCostoElimina(NomeServer As String, NomeDataBase As String, SIDOrganizzazione As Guid, SIDCentroCosto As Guid, SIDCentroSubCosto As Guid, SIDCentroSubSubCosto As Guid)

    ' Ottiene la versione del database se non è già stata ottenuta
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    Select Case VersioneRidottaDataBase_internal

      Case < New Version(3, 0, 0)

        Dim sp25 As New SP25(ConnectionTimeOut_internal)
        sp25.EliminaCentroSubSubCosto(NomeServer, NomeDataBase, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp25.ErroreProcedura, sp25.DescrizioneErrore, sp25.NumeroErroreProcedura)

      Case New Version(3, 0, 0) To New Version(3, 0, 2)

        Dim sp30 As New SP30(ConnectionTimeOut_internal)
        sp30.SPSubSubCostoElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp30.ErroreProcedura, sp30.DescrizioneErrore, sp30.NumeroErroreProcedura)

      ' Last band handled; a database at 3.5.0 or later gets no delete call from this method.
      Case < New Version(3, 5, 0)

        Dim sp30 As New SP30(ConnectionTimeOut_internal)
        sp30.SPSubSubCostoElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp30.ErroreProcedura, sp30.DescrizioneErrore, sp30.NumeroErroreProcedura)

    End Select

  End Sub

#End Region

#Region " Sezione Centri di Costo "

  ''' <summary>
  ''' Creates or updates a cost centre through SP35 alone, forwarding SwTestaDirittiEsecuzione and
  ''' SwDisabled, which the simple variants above do not take. The database version plays no part in
  ''' choosing the handler.
  ''' </summary>
  Public Sub SPCentroCostoCreaOModifica(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDCentroCosto As Guid, DescrizioneCentroCosto As String, SwDisabled As Boolean)

    ' Ottiene la versione del database se non è già stata ottenuta
    If VersioneRidottaDataBase_internal Is Nothing Then
      ' The version is still looked up and cached even though the Select below has only Case Else.
      ' This call can therefore be the one that fixes the cached version later used by the
      ' version-routed methods.
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    Select Case VersioneRidottaDataBase_internal

      ' Case Else matches every version, including those below 3.5.0, so older databases also
      ' receive the SP35 call.
      Case Else

        Dim sp35 As New SP35(ConnectionTimeOut_internal)
        sp35.SPCentroCostoCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDCentroCosto, DescrizioneCentroCosto, SwDisabled)
        'Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp35.ErroreProcedura, sp35.DescrizioneErrore, sp35.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Deletes a cost centre through SP35 for any database version, passing SwTestaDirittiEsecuzione
  ''' along.
  ''' </summary>
  Public Sub SPCentroCostoElimina(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDCentroCosto As Guid)

    ' Ottiene la versione del database se non è già stata ottenuta
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    Select Case VersioneRidottaDataBase_internal

      ' Single branch: the cached version never changes the handler chosen here.
      Case Else
        Dim sp35 As New SP35(ConnectionTimeOut_internal)
        sp35.SPCentroCostoElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDCentroCosto)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp35.ErroreProcedura, sp35.DescrizioneErrore, sp35.NumeroErroreProcedura)

    End Select

  End Sub

#End Region

#Region " Sezione Centri Sub Costo "

  ''' <summary>
  ''' Creates or updates a second-level cost-centre entry through SP35 only. The parent identifier,
  ''' description, SwTestaDirittiEsecuzione and SwDisabled are forwarded in the handler's parameter
  ''' order.
  ''' </summary>
  Public Sub SPCentroSubCostoCreaOModifica(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDCentroCosto As Guid, SIDCentroSubCosto As Guid, DescrizioneCentroSubCosto As String, SwDisabled As Boolean)

    ' Ottiene la versione del database se non è già stata ottenuta
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    Select Case VersioneRidottaDataBase_internal

      ' Only Case Else exists, so routing is the same for every version.
      Case Else

        Dim sp35 As New SP35(ConnectionTimeOut_internal)
        sp35.SPCentroSubCostoCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto, DescrizioneCentroSubCosto, SwDisabled)
        'Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp35.ErroreProcedura, sp35.DescrizioneErrore, sp35.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Deletes a second-level entry through SP35 for any database version; failures come back only
  ''' through ImpostaValoriDiErrore, not as a return value.
  ''' </summary>
  Public Sub SPCentroSubCostoElimina(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDCentroCosto As Guid, SIDCentroSubCosto As Guid)

    ' Ottiene la versione del database se non è già stata ottenuta
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    Select Case VersioneRidottaDataBase_internal

      Case Else

        Dim sp35 As New SP35(ConnectionTimeOut_internal)
        ' Argument order here must match SPCentroSubCostoElimina350, since every value is passed
        ' positionally.
        sp35.SPCentroSubCostoElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp35.ErroreProcedura, sp35.DescrizioneErrore, sp35.NumeroErroreProcedura)

    End Select

  End Sub

#End Region

#Region " Sezione Centri sub Sub Costo "

  ''' <summary>
  ''' Creates or updates a third-level entry through SP35 for any version. Nine values are passed
  ''' straight through positionally, so their order must match SPCentroSubSubCostoCreaOModifica350.
  ''' </summary>
  Public Sub SPCentroSubSubCostoCreaOModifica(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDCentroCosto As Guid, SIDCentroSubCosto As Guid, SIDCentroSubSubCosto As Guid, DescrizioneCentroSubSubCosto As String, SwDisabled As Boolean)

    ' Ottiene la versione del database se non è già stata ottenuta
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    Select Case VersioneRidottaDataBase_internal

      Case Else

        Dim sp35 As New SP35(ConnectionTimeOut_internal)
        sp35.SPCentroSubSubCostoCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, DescrizioneCentroSubSubCosto, SwDisabled)
        'Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp35.ErroreProcedura, sp35.DescrizioneErrore, sp35.NumeroErroreProcedura)

    End Select

  End Sub

  ''' <summary>
  ''' Deletes a third-level entry through SP35 for any version, passing the full identifier chain
  ''' and SwTestaDirittiEsecuzione.
  ''' </summary>
  Public Sub SPCentroSubSubCostoElimina(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDCentroCosto As Guid, SIDCentroSubCosto As Guid, SIDCentroSubSubCosto As Guid)

    ' Ottiene la versione del database se non è già stata ottenuta
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    Select Case VersioneRidottaDataBase_internal

      Case Else

        Dim sp35 As New SP35(ConnectionTimeOut_internal)
        sp35.SPCentroSubSubCostoElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp35.ErroreProcedura, sp35.DescrizioneErrore, sp35.NumeroErroreProcedura)

    End Select

  End Sub

#End Region

#Region " Sezione Area "

  ' ''' <summary >
  ' ''' Questa funzione aggiunge un'area o la modifica descrizione
  ' ''' 
  ' ''' Parametri:
  ' ''' NomeServer
  ' ''' NomeDataBase
  ' ''' SIDOrganizzazione
  ' ''' SIDArea
  ' ''' DescrizioneArea
  ' ''' </summary>
  Public Sub SPAreaCreaOModifica(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDArea As Guid, DescrizioneArea As String)

    ' Ottiene la versione del database se non è già stata ottenuta
    If VersioneRidottaDataBase_internal Is Nothing Then
      ' The first call fills the cache, and the four-band Select below then relies on the trimmed
      ' value.
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    ' Unlike the simple cost-centre methods, this Select has a Case Else, so every version reaches
    ' a handler: SP25 below 3.0.0, SP30 300 for 3.0.0 to 3.0.2, SP30 303 for 3.0.3 to 3.4.x, and
    ' SP35 from 3.5.0.
    Select Case VersioneRidottaDataBase_internal

      ' SwTestaDirittiEsecuzione is not forwarded on the three older branches; only the SP35
      ' branch receives it.
      Case < New Version(3, 0, 0)

        Dim sp25 As New SP25(ConnectionTimeOut_internal)
        sp25.NuovaArea(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, DescrizioneArea)
        'Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp25.ErroreProcedura, sp25.DescrizioneErrore, sp25.NumeroErroreProcedura)

      Case New Version(3, 0, 0) To New Version(3, 0, 2)

        Dim sp30 As New SP30(ConnectionTimeOut_internal)
        sp30.SPAreaCreaOModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, DescrizioneArea)
        'Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp30.ErroreProcedura, sp30.DescrizioneErrore, sp30.NumeroErroreProcedura)

      ' Reached for 3.0.3 up to 3.4.x, since the inclusive range above already claimed 3.0.0 to
      ' 3.0.2.
      Case < New Version(3, 5, 0)

        Dim sp30 As New SP30(ConnectionTimeOut_internal)
        sp30.SPAreaCreaOModifica303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, DescrizioneArea)
        'Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp30.ErroreProcedura, sp30.DescrizioneErrore, sp30.NumeroErroreProcedura)

      ' Any version of at least 3.5.0, for example 3.5.0 or 4.1.2, goes to SP35 together with
      ' SwTestaDirittiEsecuzione.
      Case Else

        Dim sp35 As New SP35(ConnectionTimeOut_internal)
        sp35.SPAreaCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDArea, DescrizioneArea)
        'Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp35.ErroreProcedura, sp35.DescrizioneErrore, sp35.NumeroErroreProcedura)

    End Select

  End Sub

  ' ''' <summary >
  ' ''' Questa funzione elimina un'area
  ' ''' 
  ' ''' Parametri:
  ' ''' NomeServer
  ' ''' NomeDataBase
  ' ''' SIDOrganizzazione
  ' ''' SIDArea
  ' ''' </summary>
  Public Sub SPAreaElimina(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDArea As Guid)

    ' Ottiene la versione del database se non è già stata ottenuta
    If VersioneRidottaDataBase_internal Is Nothing Then
      ' Lazy fill of the shared version cache, as in every method of this class.
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    ' Same four bands as SPAreaCreaOModifica, so a delete is attempted on every database version.
    Select Case VersioneRidottaDataBase_internal

      Case < New Version(3, 0, 0)

        Dim sp25 As New SP25(ConnectionTimeOut_internal)
        sp25.EliminaArea(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp25.ErroreProcedura, sp25.DescrizioneErrore, sp25.NumeroErroreProcedura)

      Case New Version(3, 0, 0) To New Version(3, 0, 2)

        Dim sp30 As New SP30(ConnectionTimeOut_internal)
        sp30.SPAreaElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp30.ErroreProcedura, sp30.DescrizioneErrore, sp30.NumeroErroreProcedura)

      ' Covers 3.0.3 up to 3.4.x; the 300 variant has already handled 3.0.0 to 3.0.2.
      Case < New Version(3, 5, 0)

        Dim sp30 As New SP30(ConnectionTimeOut_internal)
        sp30.SPAreaElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp30.ErroreProcedura, sp30.DescrizioneErrore, sp30.NumeroErroreProcedura)

      ' Version 3.5.0 and above; the only branch that passes SwTestaDirittiEsecuzione to the
      ' handler.
      Case Else

        Dim sp35 As New SP35(ConnectionTimeOut_internal)
        sp35.SPAreaElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDArea)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp35.ErroreProcedura, sp35.DescrizioneErrore, sp35.NumeroErroreProcedura)

    End Select

  End Sub

#End Region

#Region " Sezione Building "

  ' ''' <summary >
  ' ''' Questa funzione aggiunge un building o la modifica la descrizione
  ' ''' 
  ' ''' Parametri:
  ' ''' NomeServer
  ' ''' NomeDataBase
  ' ''' SIDOrganizzazione
  ' ''' SIDArea
  ' ''' SIDSito
  ' ''' SIDBuilding
  ' ''' DescrizioneBuilding
  ' ''' </summary>
  Public Sub SPBuildingCreaOModifica(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDArea As Guid, SIDSito As Guid, SIDBuilding As Guid, DescrizioneBuilding As String)

    ' Ottiene la versione del database se non è già stata ottenuta
    If VersioneRidottaDataBase_internal Is Nothing Then
      ' Fills the cache only when empty; a previous call on this instance may already have chosen
      ' the version.
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    ' A building is identified by organization, area, site and building identifiers together, and
    ' all four are forwarded in that order to every handler variant across the four version bands.
    Select Case VersioneRidottaDataBase_internal

      Case < New Version(3, 0, 0)

        Dim sp25 As New SP25(ConnectionTimeOut_internal)
        sp25.NuovoBuilding(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, DescrizioneBuilding)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp25.ErroreProcedura, sp25.DescrizioneErrore, sp25.NumeroErroreProcedura)

      Case New Version(3, 0, 0) To New Version(3, 0, 2)

        Dim sp30 As New SP30(ConnectionTimeOut_internal)
        sp30.SPBuildingCreaOModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, DescrizioneBuilding)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp30.ErroreProcedura, sp30.DescrizioneErrore, sp30.NumeroErroreProcedura)

      ' 3.0.3 up to 3.4.x use the 303 variant of the SP30 handler.
      Case < New Version(3, 5, 0)

        Dim sp30 As New SP30(ConnectionTimeOut_internal)
        sp30.SPBuildingCreaOModifica303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, DescrizioneBuilding)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp30.ErroreProcedura, sp30.DescrizioneErrore, sp30.NumeroErroreProcedura)

      ' From 3.5.0 upward the SP35 handler also receives SwTestaDirittiEsecuzione, which it takes
      ' right after the database name.
      Case Else

        Dim sp35 As New SP35(ConnectionTimeOut_internal)
        sp35.SPBuildingCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, DescrizioneBuilding)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp35.ErroreProcedura, sp35.DescrizioneErrore, sp35.NumeroErroreProcedura)

    End Select

  End Sub

  ' ''' <summary >
  ' ''' Questa funzione elimina un building
  ' ''' 
  ' ''' Parametri:
  ' ''' NomeServer
  ' ''' NomeDataBase
  ' ''' SIDOrganizzazione
  ' ''' SIDArea
  ' ''' SIDSito
  ' ''' SIDBuilding
  ' ''' </summary>
  Public Sub SPBuildingElimina(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDArea As Guid, SIDSito As Guid, SIDBuilding As Guid)

    ' Ottiene la versione del database se non è già stata ottenuta
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    ' Four bands with a Case Else, so deletion reaches a handler whatever the cached version is.
    Select Case VersioneRidottaDataBase_internal

      Case < New Version(3, 0, 0)

        Dim sp25 As New SP25(ConnectionTimeOut_internal)
        sp25.EliminaBuilding(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp25.ErroreProcedura, sp25.DescrizioneErrore, sp25.NumeroErroreProcedura)

      Case New Version(3, 0, 0) To New Version(3, 0, 2)

        Dim sp30 As New SP30(ConnectionTimeOut_internal)
        sp30.SPBuildingElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp30.ErroreProcedura, sp30.DescrizioneErrore, sp30.NumeroErroreProcedura)

      ' 3.0.3 through 3.4.x; the earlier inclusive range took 3.0.0 to 3.0.2.
      Case < New Version(3, 5, 0)

        Dim sp30 As New SP30(ConnectionTimeOut_internal)
        sp30.SPBuildingElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp30.ErroreProcedura, sp30.DescrizioneErrore, sp30.NumeroErroreProcedura)

      ' Versions of 3.5.0 or more; the only branch that forwards SwTestaDirittiEsecuzione.
      Case Else

        Dim sp35 As New SP35(ConnectionTimeOut_internal)
        sp35.SPBuildingElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp35.ErroreProcedura, sp35.DescrizioneErrore, sp35.NumeroErroreProcedura)

    End Select

  End Sub

#End Region

#Region " Sezione Componenti Hardware "

  ''' <summary>
  ''' Deletes a hardware component that belongs to SIDHardware, routed across all four version
  ''' bands; SwTestaDirittiEsecuzione reaches only the SP35 handler.
  ''' </summary>
  Public Sub SPHardwareComponenteHardwareElimina(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDHardware As Guid, SIDComponenteHardware As Guid)

    ' Ottiene la versione del database se non è già stata ottenuta
    If VersioneRidottaDataBase_internal Is Nothing Then
      VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
      VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
    End If

    ' Tested top to bottom: below 3.0.0, then 3.0.0 to 3.0.2 inclusive, then below 3.5.0, then
    ' everything else.
    Select Case VersioneRidottaDataBase_internal

      Case < New Version(3, 0, 0)

        Dim sp25 As New SP25(ConnectionTimeOut_internal)
        sp25.EliminaComponenteHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware, SIDComponenteHardware)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp25.ErroreProcedura, sp25.DescrizioneErrore, sp25.NumeroErroreProcedura)

      Case New Version(3, 0, 0) To New Version(3, 0, 2)

        Dim sp30 As New SP30(ConnectionTimeOut_internal)
        sp30.SPHardwareComponenteHardwareElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware, SIDComponenteHardware)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp30.ErroreProcedura, sp30.DescrizioneErrore, sp30.NumeroErroreProcedura)

      ' Catches 3.0.3 up to 3.4.x with the 303 variant.
      Case < New Version(3, 5, 0)

        Dim sp30 As New SP30(ConnectionTimeOut_internal)
        sp30.SPHardwareComponenteHardwareElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware, SIDComponenteHardware)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp30.ErroreProcedura, sp30.DescrizioneErrore, sp30.NumeroErroreProcedura)

      ' Catches every version from 3.5.0 upward, so no database version leaves this method without
      ' a handler call.
      Case Else

        Dim sp35 As New SP35(ConnectionTimeOut_internal)
        sp35.SPHardwareComponenteHardwareElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDHardware, SIDComponenteHardware)
        '  Ripresa dei valori di ritorno
        ImpostaValoriDiErrore(sp35.ErroreProcedura, sp35.DescrizioneErrore, sp35.NumeroErroreProcedura)

    End Select

  End Sub

#End Region

End Class
