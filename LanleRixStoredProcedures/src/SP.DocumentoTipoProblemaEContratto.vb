' Routes ModuloStampa page-element, EstensioneFile, ServizioAccessorio and Documento requests to
' the stored-procedure wrapper that matches the database version. Each public method first makes
' sure a three-component database version (major.minor.build) is cached, reading it from the
' server only while the cache is Nothing. It then compares that version against fixed thresholds
' to choose SP25, SP30 or SP35 and a method suffix. A new wrapper is built for each call with
' ConnectionTimeOut_internal, and afterwards its error flag, description and number go to
' ImpostaValoriDiErrore, so callers read the outcome from this object. Arguments that only the 350
' procedures accept, such as SwTestaDirittiEsecuzione, are dropped on the older paths.
Partial Public Class SP

    ''' <summary>
    ''' Passes one page element's layout, resize flags, image, font, colour, alignment, format
    ''' string, row count and border, unchanged, to the wrapper chosen for the database version.
    ''' Routing is: below 3.0.0 to SP25.ModuliStampaNuovoElemento, 3.0.0 through 3.0.2 to the SP30
    ''' 300 variant, 3.0.3 up to but not including 3.5.0 to the 303 variant, and 3.5.0 or later to
    ''' SP35. Being a Sub, it returns nothing, and the caller reads the result from the error values
    ''' set at the end of the chosen branch.
    ''' </summary>
    Public Sub SPModuloStampaPaginaCreaElemento(ByVal NomeServer As String, _
                                                ByVal NomeDataBase As String, _
                                                ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                ByVal SIDOrganizzazione As Guid, _
                                                ByVal SIDModuloStampa As Guid, _
                                                ByVal SIDPagina As Guid, _
                                                ByVal CodiceElemento As Int16, _
                                                ByVal ElementoTop As Integer, _
                                                ByVal ElementoLeft As Integer, _
                                                ByVal ElementoWidth As Integer, _
                                                ByVal ElementoHeight As Integer, _
                                                ByVal ResizableNS As Boolean, _
                                                ByVal ResizableWE As Boolean, _
                                                ByVal ImageElemento() As Byte, _
                                                ByVal FontName As String, _
                                                ByVal FontSize As Byte, _
                                                ByVal ForeColor As Integer, _
                                                ByVal ForeColorTransparent As Boolean, _
                                                ByVal BackColor As Integer, _
                                                ByVal BackColorTransparent As Boolean, _
                                                ByVal FontBold As Boolean, _
                                                ByVal FontItalic As Boolean, _
                                                ByVal FontUnderline As Boolean, _
                                                ByVal FontHorizontalAlignment As Byte, _
                                                ByVal FontVerticalAlignment As Byte, _
                                                ByVal FontFormatString As String, _
                                                ByVal RigheElemento As Byte, _
                                                ByVal Border As Boolean _
                                                )

        ' The version is fetched only while the cached value is Nothing. After the first fetch,
        ' each method in this file dispatches on the cached value, so NomeServer and NomeDataBase
        ' are used for the lookup only on the first call that finds the cache empty.
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The full version is kept as well, but in this file it is only the source for the
            ' three-component copy built on the next line.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' System.Version supports the comparison operators, and Select Case runs only the first
        ' Case that matches, so the order of the cases below decides the effective ranges.
        Select Case VersioneRidottaDataBase_internal

            ' Any version below 3.0.0, for example 2.5.4, takes this branch; 3.0.0 itself does
            ' not.
            Case Is < (New Version(3, 0, 0))
                ' The wrapper is a local built per call with the shared connection timeout; it is
                ' discarded when the method returns, so its error state must be copied before
                ' then.
                Dim SP25 As New SP25(ConnectionTimeOut_internal)
                ' Arguments keep the order of this method's own list, except that
                ' SwTestaDirittiEsecuzione and SIDOrganizzazione are not passed; the SP25 call
                ' does not receive them.
                SP25.ModuliStampaNuovoElemento(NomeServer, NomeDataBase, SIDModuloStampa, SIDPagina, CodiceElemento, _
                                                ElementoTop, ElementoLeft, ElementoWidth, ElementoHeight, _
                                                ResizableNS, ResizableWE, ImageElemento, FontName, _
                                                FontSize, ForeColor, ForeColorTransparent, BackColor, _
                                                BackColorTransparent, FontBold, FontItalic, FontUnderline, _
                                                FontHorizontalAlignment, FontVerticalAlignment, _
                                                FontFormatString, RigheElemento, Border)
                ' Copies the wrapper's error flag, description and number into this object while
                ' the local wrapper is still in scope. The caller has no other result from this
                ' Sub.
                ImpostaValoriDiErrore(SP25.ErroreProcedura, SP25.DescrizioneErrore, SP25.NumeroErroreProcedura)

            Case (New Version(3, 0, 0)) To (New Version(3, 0, 2))
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                ' The 300 and 303 variants of SP30 take the same argument list; only the version
                ' range decides which one runs.
                SP30.SPModuloStampaPaginaCreaElemento300(NomeServer, NomeDataBase, SIDModuloStampa, SIDPagina, CodiceElemento, _
                                                         ElementoTop, ElementoLeft, ElementoWidth, ElementoHeight, _
                                                         ResizableNS, ResizableWE, ImageElemento, FontName, _
                                                         FontSize, ForeColor, ForeColorTransparent, BackColor, _
                                                         BackColorTransparent, FontBold, FontItalic, FontUnderline, _
                                                         FontHorizontalAlignment, FontVerticalAlignment, _
                                                         FontFormatString, RigheElemento, Border)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' This case is tested only after the two above have failed, so in effect it covers
            ' 3.0.3 up to 3.4.x. For example, 3.0.3 and 3.4.9 both reach the 303 variant.
            Case Is < (New Version(3, 5, 0))
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPModuloStampaPaginaCreaElemento303(NomeServer, NomeDataBase, SIDModuloStampa, SIDPagina, CodiceElemento, _
                                                         ElementoTop, ElementoLeft, ElementoWidth, ElementoHeight, _
                                                         ResizableNS, ResizableWE, ImageElemento, FontName, _
                                                         FontSize, ForeColor, ForeColorTransparent, BackColor, _
                                                         BackColorTransparent, FontBold, FontItalic, FontUnderline, _
                                                         FontHorizontalAlignment, FontVerticalAlignment, _
                                                         FontFormatString, RigheElemento, Border)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' Everything from 3.5.0 upward, including any higher version, is sent to SP35.
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' Only the 350 procedure is given SwTestaDirittiEsecuzione and SIDOrganizzazione.
                ' They are placed right after the database name, ahead of the identifiers and
                ' element properties.
                SP35.SPModuloStampaPaginaCreaElemento350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, _
                                                         SIDOrganizzazione, _
                                                         SIDModuloStampa, SIDPagina, CodiceElemento, _
                                                         ElementoTop, ElementoLeft, ElementoWidth, ElementoHeight, _
                                                         ResizableNS, ResizableWE, ImageElemento, FontName, _
                                                         FontSize, ForeColor, ForeColorTransparent, BackColor, _
                                                         BackColorTransparent, FontBold, FontItalic, FontUnderline, _
                                                         FontHorizontalAlignment, FontVerticalAlignment, _
                                                         FontFormatString, RigheElemento, Border)
                ' Same hand-off of error values as the other branches, here read from the SP35
                ' wrapper.
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)


        End Select

    End Sub


    ''' <summary>
    ''' Routes a request identified only by SIDModuloStampa and SIDPagina, using the same four-way
    ''' version split as SPModuloStampaPaginaCreaElemento. The pre-3.5 paths receive just the
    ''' server, the database and these two keys. SwTestaDirittiEsecuzione and SIDOrganizzazione
    ''' matter only when the cached version is 3.5.0 or later.
    ''' </summary>
    Public Sub SPModuloStampaPaginaEliminaElementi(ByVal NomeServer As String, _
                                                   ByVal NomeDataBase As String, _
                                                   ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                   ByVal SIDOrganizzazione As Guid, _
                                                   ByVal SIDModuloStampa As Guid, _
                                                   ByVal SIDPagina As Guid _
                                                  )

        ' This lookup is shared with the other methods. If an earlier call on this object already
        ' filled the cache, NomeServer and NomeDataBase play no part in choosing the branch.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal

            ' For example, a database at 2.9.9 is handled by
            ' SP25.ModuliStampaEliminaTuttiGliElementi.
            Case Is < (New Version(3, 0, 0))
                Dim SP25 As New SP25(ConnectionTimeOut_internal)
                SP25.ModuliStampaEliminaTuttiGliElementi(NomeServer, NomeDataBase, SIDModuloStampa, SIDPagina)
                ImpostaValoriDiErrore(SP25.ErroreProcedura, SP25.DescrizioneErrore, SP25.NumeroErroreProcedura)

            ' 3.0.0 through 3.0.2 inclusive use the 300 variant.
            Case (New Version(3, 0, 0)) To (New Version(3, 0, 2))
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPModuloStampaPaginaEliminaElementi300(NomeServer, NomeDataBase, SIDModuloStampa, SIDPagina)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' With 3.0.2 and below already taken by the earlier cases, this branch handles 3.0.3
            ' to 3.4.x, for example 3.1.0.
            Case Is < (New Version(3, 5, 0))
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPModuloStampaPaginaEliminaElementi303(NomeServer, NomeDataBase, SIDModuloStampa, SIDPagina)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' From 3.5.0, the call also carries the rights-check flag and the organisation key.
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                SP35.SPModuloStampaPaginaEliminaElementi350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, _
                                                            SIDOrganizzazione, _
                                                            SIDModuloStampa, SIDPagina)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub


    ''' <summary>
    ''' EstensioneFile routing has no SP25 branch. Any version up to and including 3.0.2, for
    ''' example 2.8.0, goes to the 302 variant. 3.0.3 through 3.4.x go to the 303 variant, and 3.5.0
    ''' or later go to SP35. This method has no SIDOrganizzazione parameter, so
    ''' SwTestaDirittiEsecuzione is the only argument dropped on the older paths.
    ''' </summary>
    Public Sub SPEstensioneFileCreaOModifica(ByVal Server As String, _
                                             ByVal DataBase As String, _
                                             ByVal SwTestaDirittiEsecuzione As Boolean, _
                                             ByVal Estensione As String, _
                                             ByVal Icona() As Byte, _
                                             ByVal NoteEstensione As String)

        ' Server and DataBase fill the same role as NomeServer and NomeDataBase in the other
        ' methods, and they are consulted only when the cache is empty.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal

            ' Using <= means versions below 3.0.0 also take this branch, unlike the split into
            ' SP25 and 300 used by the ModuloStampa methods. 3.0.2 itself is included.
            Case Is <= (New Version(3, 0, 2))
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                ' Estensione, Icona and NoteEstensione are forwarded as given; nothing in this
                ' method checks or alters them.
                SP30.SPEstensioneFileCreaOModifica302(Server, DataBase, Estensione, Icona, NoteEstensione)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' 3.0.2 and below are already consumed above, so this case spans 3.0.3 up to, but not
            ' including, 3.5.0.
            Case Is < (New Version(3, 5, 0))
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPEstensioneFileCreaOModifica303(Server, DataBase, Estensione, Icona, NoteEstensione)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' 3.5.0 and later use SP35.
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' SwTestaDirittiEsecuzione sits between DataBase and the extension arguments in
                ' the 350 call.
                SP35.SPEstensioneFileCreaOModifica350(Server, DataBase, SwTestaDirittiEsecuzione, _
                                                      Estensione, Icona, NoteEstensione)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub


    ''' <summary>
    ''' Uses the same three-way split as SPEstensioneFileCreaOModifica, keyed only by Estensione.
    ''' Below 3.5.0 the call carries just the server, the database and the extension.
    ''' </summary>
    Public Sub SPEstensioneFileElimina(ByVal Server As String, _
                                       ByVal DataBase As String, _
                                       ByVal SwTestaDirittiEsecuzione As Boolean, _
                                       ByVal Estensione As String)

        ' The lazy version fetch runs here as well, so this method can be the first one to
        ' populate the cache.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal

            ' For example, both 1.0.0 and 3.0.2 reach the 302 variant.
            Case Is <= (New Version(3, 0, 2))
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPEstensioneFileElimina302(Server, DataBase, Estensione)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' For example, 3.0.5 reaches the 303 variant.
            Case Is < (New Version(3, 5, 0))
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPEstensioneFileElimina303(Server, DataBase, Estensione)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' From 3.5.0, the rights-check flag is forwarded as well.
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                SP35.SPEstensioneFileElimina350(Server, DataBase, SwTestaDirittiEsecuzione, Estensione)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub


    ''' <summary>
    ''' The ServizioAccessorio create-or-modify request follows the four-way split:
    ''' SP25.NuovoServizioAccessorio below 3.0.0, the SP30 300 variant for 3.0.0 to 3.0.2, the 303
    ''' variant for 3.0.3 to 3.4.x, and SP35 from 3.5.0. Unlike the EstensioneFile methods,
    ''' SIDOrganizzazione reaches every path; only SwTestaDirittiEsecuzione is limited to SP35.
    ''' </summary>
    Public Sub SPServizioAccessorioCreaOModifica(ByVal NomeServer As String, _
                                                 ByVal NomeDataBase As String, _
                                                 ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                 ByVal SIDOrganizzazione As Guid, _
                                                 ByVal SIDServizioAccessorio As Guid, _
                                                 ByVal DescrizioneServizioAccessorio As String _
                                                )

        ' NomeServer and NomeDataBase decide the version only if no earlier call has cached it.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal

            ' For example, 2.9.9 takes this branch, while 3.0.0 falls through to the next case.
            Case Is < (New Version(3, 0, 0))
                Dim SP25 As New SP25(ConnectionTimeOut_internal)
                ' SIDOrganizzazione, SIDServizioAccessorio and DescrizioneServizioAccessorio are
                ' passed in the same order on every path.
                SP25.NuovoServizioAccessorio(NomeServer, NomeDataBase, SIDOrganizzazione, SIDServizioAccessorio, DescrizioneServizioAccessorio)
                ImpostaValoriDiErrore(SP25.ErroreProcedura, SP25.DescrizioneErrore, SP25.NumeroErroreProcedura)

            ' The range is inclusive: 3.0.0, 3.0.1 and 3.0.2.
            Case (New Version(3, 0, 0)) To (New Version(3, 0, 2))
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPServizioAccessorioCreaOModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDServizioAccessorio, DescrizioneServizioAccessorio)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' In effect this covers 3.0.3 to 3.4.x, since earlier cases take the lower versions.
            Case Is < (New Version(3, 5, 0))
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPServizioAccessorioCreaOModifica303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDServizioAccessorio, DescrizioneServizioAccessorio)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' 3.5.0 or later adds SwTestaDirittiEsecuzione ahead of the organisation key.
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                SP35.SPServizioAccessorioCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDServizioAccessorio, DescrizioneServizioAccessorio)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub


    ''' <summary>
    ''' Uses the same four-way routing as SPServizioAccessorioCreaOModifica, but carries only
    ''' SIDOrganizzazione and SIDServizioAccessorio. On the SP25 path the method called is
    ''' EliminaServizioAccessorio.
    ''' </summary>
    Public Sub SPServizioAccessorioElimina(ByVal NomeServer As String, _
                                           ByVal NomeDataBase As String, _
                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                           ByVal SIDOrganizzazione As Guid, _
                                           ByVal SIDServizioAccessorio As Guid _
                                          )

        ' The cached version may have been set by any earlier call on this object.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal

            ' Versions below 3.0.0 use SP25.
            Case Is < (New Version(3, 0, 0))
                Dim SP25 As New SP25(ConnectionTimeOut_internal)
                SP25.EliminaServizioAccessorio(NomeServer, NomeDataBase, SIDOrganizzazione, SIDServizioAccessorio)
                ImpostaValoriDiErrore(SP25.ErroreProcedura, SP25.DescrizioneErrore, SP25.NumeroErroreProcedura)

            ' 3.0.0 through 3.0.2 inclusive use the SP30 300 variant.
            Case (New Version(3, 0, 0)) To (New Version(3, 0, 2))
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPServizioAccessorioElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDServizioAccessorio)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' 3.0.3 to 3.4.x use the SP30 303 variant.
            Case Is < (New Version(3, 5, 0))
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPServizioAccessorioElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDServizioAccessorio)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' From 3.5.0, the rights-check flag is forwarded as well.
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                SP35.SPServizioAccessorioElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDServizioAccessorio)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub


    ''' <summary>
    ''' The Select has only Case Else, so every version is sent to
    ''' SP35.SPDocumentoTipoProblema1CreaOModifica350, including ones below 3.5.0 such as 3.0.1. The
    ''' document is keyed by SIDOrganizzazione, SIDTipoProblema1 and SIDDocumento, with
    ''' NomeDocumento, IsLink and ImageDocumento forwarded unchanged.
    ''' </summary>
    Public Sub SPDocumentoTipoProblema1CreaOModifica(ByVal Server As String, _
                                                     ByVal DataBase As String, _
                                                     ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                     ByVal SIDOrganizzazione As Guid, _
                                                     ByVal SIDTipoProblema1 As Guid, _
                                                     ByVal SIDDocumento As Guid, _
                                                     ByVal NomeDocumento As String, _
                                                     ByVal IsLink As Boolean, _
                                                     ByVal ImageDocumento() As Byte)

        ' The version is still fetched although no branch here depends on it. The fetch fills the
        ' cache that the version-sensitive methods of this object read later.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' A Select with a lone Case Else always takes that branch, whatever the version.
        Select Case VersioneRidottaDataBase_internal

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' The argument order is the rights flag, the key GUIDs from organisation down to
                ' document, then name, link flag and image.
                SP35.SPDocumentoTipoProblema1CreaOModifica350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoProblema1, _
                                                              SIDDocumento, NomeDocumento, IsLink, ImageDocumento)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub


    ''' <summary>
    ''' Sends the request to the SP35 350 procedure for every version, keyed by SIDOrganizzazione,
    ''' SIDTipoProblema1 and SIDDocumento.
    ''' </summary>
    Public Sub SPDocumentoTipoProblema1Elimina(ByVal Server As String, _
                                               ByVal DataBase As String, _
                                               ByVal SwTestaDirittiEsecuzione As Boolean, _
                                               ByVal SIDOrganizzazione As Guid, _
                                               ByVal SIDTipoProblema1 As Guid, _
                                               ByVal SIDDocumento As Guid)

        ' As in the other SP35-only methods, this lookup serves only to fill the shared cache.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' No version check affects this call; the rights flag is forwarded in every case.
                SP35.SPDocumentoTipoProblema1Elimina350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoProblema1, _
                                                        SIDDocumento)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub


    ''' <summary>
    ''' Forwards a new NomeDocumento for the document identified by organisation, TipoProblema1 and
    ''' document keys, always through SP35.
    ''' </summary>
    Public Sub SPDocumentoTipoProblema1ModificaNome(ByVal Server As String, _
                                                    ByVal DataBase As String, _
                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                    ByVal SIDOrganizzazione As Guid, _
                                                    ByVal SIDTipoProblema1 As Guid, _
                                                    ByVal SIDDocumento As Guid, _
                                                    ByVal NomeDocumento As String)

        ' This fetch runs only on a call that finds the cache empty.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' The name is the last argument, after the three key GUIDs.
                SP35.SPDocumentoTipoProblema1ModificaNome350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoProblema1, _
                                                             SIDDocumento, NomeDocumento)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub


    ''' <summary>
    ''' The second-level variant needs both SIDTipoProblema1 and SIDTipoProblema2 to identify the
    ''' document, and is always routed to SP35 with the name, link flag and image.
    ''' </summary>
    Public Sub SPDocumentoTipoProblema2CreaOModifica(ByVal Server As String, _
                                                     ByVal DataBase As String, _
                                                     ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                     ByVal SIDOrganizzazione As Guid, _
                                                     ByVal SIDTipoProblema1 As Guid, _
                                                     ByVal SIDTipoProblema2 As Guid, _
                                                     ByVal SIDDocumento As Guid, _
                                                     ByVal NomeDocumento As String, _
                                                     ByVal IsLink As Boolean, _
                                                     ByVal ImageDocumento() As Byte)

        ' This fetch fills the shared version cache even though the result is not used for routing
        ' here.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' The keys are passed from the top level down, SIDTipoProblema1 before
                ' SIDTipoProblema2, followed by SIDDocumento.
                SP35.SPDocumentoTipoProblema2CreaOModifica350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoProblema1, _
                                                              SIDTipoProblema2, SIDDocumento, NomeDocumento, IsLink, ImageDocumento)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub


    ''' <summary>
    ''' Sends the request for the document under SIDTipoProblema1 and SIDTipoProblema2 to SP35
    ''' regardless of version.
    ''' </summary>
    Public Sub SPDocumentoTipoProblema2Elimina(ByVal Server As String, _
                                       ByVal DataBase As String, _
                                       ByVal SwTestaDirittiEsecuzione As Boolean, _
                                       ByVal SIDOrganizzazione As Guid, _
                                       ByVal SIDTipoProblema1 As Guid, _
                                       ByVal SIDTipoProblema2 As Guid, _
                                       ByVal SIDDocumento As Guid)

        ' Same lazy lookup as the other methods.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' The rights flag leads, then the organisation and both TipoProblema keys, then
                ' the document key.
                SP35.SPDocumentoTipoProblema2Elimina350(Server, DataBase, SwTestaDirittiEsecuzione, _
                                                        SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDDocumento)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub


    ''' <summary>
    ''' Forwards the renaming of a second-level document to SP35 for every version, with the new
    ''' NomeDocumento as the final argument.
    ''' </summary>
    Public Sub SPDocumentoTipoProblema2ModificaNome(ByVal Server As String, _
                                                    ByVal DataBase As String, _
                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                    ByVal SIDOrganizzazione As Guid, _
                                                    ByVal SIDTipoProblema1 As Guid, _
                                                    ByVal SIDTipoProblema2 As Guid, _
                                                    ByVal SIDDocumento As Guid, _
                                                    ByVal NomeDocumento As String)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' The only Case is Case Else, so the cached version does not affect this call.
        Select Case VersioneRidottaDataBase_internal

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                SP35.SPDocumentoTipoProblema2ModificaNome350(Server, DataBase, SwTestaDirittiEsecuzione, _
                                                             SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, _
                                                             SIDDocumento, NomeDocumento)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub


    ''' <summary>
    ''' The third-level variant identifies the document by SIDTipoProblema1, SIDTipoProblema2 and
    ''' SIDTipoProblema3 together with the organisation and document keys, and is always routed to
    ''' SP35.
    ''' </summary>
    Public Sub SPDocumentoTipoProblema3CreaOModifica(ByVal Server As String, _
                                                     ByVal DataBase As String, _
                                                     ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                     ByVal SIDOrganizzazione As Guid, _
                                                     ByVal SIDTipoProblema1 As Guid, _
                                                     ByVal SIDTipoProblema2 As Guid, _
                                                     ByVal SIDTipoProblema3 As Guid, _
                                                     ByVal SIDDocumento As Guid, _
                                                     ByVal NomeDocumento As String, _
                                                     ByVal IsLink As Boolean, _
                                                     ByVal ImageDocumento() As Byte)

        ' This fetch keeps the cache populated for other calls even though routing here does not
        ' depend on it.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' The three TipoProblema keys are passed from level 1 to level 3, then the
                ' document key, name, link flag and image.
                SP35.SPDocumentoTipoProblema3CreaOModifica350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoProblema1, _
                                                              SIDTipoProblema2, SIDTipoProblema3, SIDDocumento, NomeDocumento, IsLink, ImageDocumento)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub


    ''' <summary>
    ''' Forwards the request for a third-level document to SP35 for any version, with five
    ''' identifying GUIDs.
    ''' </summary>
    Public Sub SPDocumentoTipoProblema3Elimina(ByVal Server As String, _
                                               ByVal DataBase As String, _
                                               ByVal SwTestaDirittiEsecuzione As Boolean, _
                                               ByVal SIDOrganizzazione As Guid, _
                                               ByVal SIDTipoProblema1 As Guid, _
                                               ByVal SIDTipoProblema2 As Guid, _
                                               ByVal SIDTipoProblema3 As Guid, _
                                               ByVal SIDDocumento As Guid)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' Single Case Else: every version takes the same path.
        Select Case VersioneRidottaDataBase_internal

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' The argument order matches this method's parameter list exactly.
                SP35.SPDocumentoTipoProblema3Elimina350(Server, DataBase, SwTestaDirittiEsecuzione, _
                                                        SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, _
                                                        SIDTipoProblema3, SIDDocumento)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub


    ''' <summary>
    ''' Forwards the renaming of a third-level document to SP35 for any version. NomeDocumento
    ''' follows the five identifying GUIDs.
    ''' </summary>
    Public Sub SPDocumentoTipoProblema3ModificaNome(ByVal Server As String, _
                                                    ByVal DataBase As String, _
                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                    ByVal SIDOrganizzazione As Guid, _
                                                    ByVal SIDTipoProblema1 As Guid, _
                                                    ByVal SIDTipoProblema2 As Guid, _
                                                    ByVal SIDTipoProblema3 As Guid, _
                                                    ByVal SIDDocumento As Guid, _
                                                    ByVal NomeDocumento As String)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' No version-specific branch exists here.
        Select Case VersioneRidottaDataBase_internal

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                SP35.SPDocumentoTipoProblema3ModificaNome350(Server, DataBase, SwTestaDirittiEsecuzione, _
                                                             SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, _
                                                             SIDTipoProblema3, SIDDocumento, NomeDocumento)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub


    ''' <summary>
    ''' Contratto documents use a three-way split. Up to 3.0.2, including anything below 3.0.0,
    ''' calls go to the 302 variant; 3.0.3 to 3.4.x go to the 303 variant; 3.5.0 or later go to
    ''' SP35. SIDFornitore and SwTestaDirittiEsecuzione reach only the SP35 call, so on older
    ''' databases the contract is identified by SIDOrganizzazione and SIDContratto alone.
    ''' </summary>
    Public Sub SPDocumentoContrattoCreaOModifica(ByVal Server As String, _
                                                 ByVal DataBase As String, _
                                                 ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                 ByVal SIDOrganizzazione As Guid, _
                                                 ByVal SIDFornitore As Guid, _
                                                 ByVal SIDContratto As Guid, _
                                                 ByVal SIDDocumento As Guid, _
                                                 ByVal NomeDocumento As String, _
                                                 ByVal IsLink As Boolean, _
                                                 ByVal ImageDocumento() As Byte)

        ' Server and DataBase are used for the lookup only if the cache is still empty.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal

            ' For example, 2.0.0 and 3.0.2 both reach the 302 variant, since there is no SP25 path
            ' here.
            Case Is <= (New Version(3, 0, 2))
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                ' SIDFornitore is left out; the remaining arguments keep their order.
                SP30.SPDocumentoContrattoCreaOModifica302(Server, DataBase, SIDOrganizzazione, SIDContratto, SIDDocumento, NomeDocumento, IsLink, ImageDocumento)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' 3.0.3 to 3.4.x use the 303 variant.
            Case Is < (New Version(3, 5, 0))
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPDocumentoContrattoCreaOModifica303(Server, DataBase, SIDOrganizzazione, SIDContratto, SIDDocumento, NomeDocumento, IsLink, ImageDocumento)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' Only this path passes SIDFornitore, placed between the organisation and contract
                ' keys.
                SP35.SPDocumentoContrattoCreaOModifica350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFornitore, SIDContratto, SIDDocumento, NomeDocumento, IsLink, ImageDocumento)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub


    ''' <summary>
    ''' Uses the same three-way routing as SPDocumentoContrattoCreaOModifica, identified by the
    ''' organisation, contract and document keys, plus SIDFornitore on SP35.
    ''' </summary>
    Public Sub SPDocumentoContrattoElimina(ByVal Server As String, _
                                           ByVal DataBase As String, _
                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                           ByVal SIDOrganizzazione As Guid, _
                                           ByVal SIDFornitore As Guid, _
                                           ByVal SIDContratto As Guid, _
                                           ByVal SIDDocumento As Guid)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal

            ' Versions up to and including 3.0.2, for example 2.7.1, use the 302 variant.
            Case Is <= (New Version(3, 0, 2))
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPDocumentoContrattoElimina302(Server, DataBase, SIDOrganizzazione, SIDContratto, SIDDocumento)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' 3.0.3 up to, but not including, 3.5.0 use the 303 variant.
            Case Is < (New Version(3, 5, 0))
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPDocumentoContrattoElimina303(Server, DataBase, SIDOrganizzazione, SIDContratto, SIDDocumento)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' From 3.5.0, both the rights flag and SIDFornitore are forwarded.
                SP35.SPDocumentoContrattoElimina350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFornitore, SIDContratto, SIDDocumento)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub


    ''' <summary>
    ''' Forwards a new NomeDocumento for a Contratto document. The split is again 302 up to 3.0.2,
    ''' 303 below 3.5.0, and SP35 otherwise.
    ''' </summary>
    Public Sub SPDocumentoContrattoModificaNome(ByVal Server As String, _
                                                ByVal DataBase As String, _
                                                ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                ByVal SIDOrganizzazione As Guid, _
                                                ByVal SIDFornitore As Guid, _
                                                ByVal SIDContratto As Guid, _
                                                ByVal SIDDocumento As Guid, _
                                                ByVal NomeDocumento As String)

        ' The same cached version drives all the methods in this file.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Select Case VersioneRidottaDataBase_internal

            ' This includes every version below 3.0.0.
            Case Is <= (New Version(3, 0, 2))
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                ' SIDFornitore and the rights flag are not passed to SP30.
                SP30.SPDocumentoContrattoModificaNome302(Server, DataBase, SIDOrganizzazione, SIDContratto, SIDDocumento, NomeDocumento)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            ' In effect this covers 3.0.3 to 3.4.x.
            Case Is < (New Version(3, 5, 0))
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPDocumentoContrattoModificaNome303(Server, DataBase, SIDOrganizzazione, SIDContratto, SIDDocumento, NomeDocumento)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)

            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' The full key set, including SIDFornitore, reaches the 350 procedure, followed by
                ' the new name.
                SP35.SPDocumentoContrattoModificaNome350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFornitore, SIDContratto, SIDDocumento, NomeDocumento)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)

        End Select

    End Sub


End Class
