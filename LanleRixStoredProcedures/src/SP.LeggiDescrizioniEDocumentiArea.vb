' Provides read and write operations on the partial SP class, each handing the work to a helper
' that matches the schema version of the target database. Every public method first makes sure the
' shared fields VersioneCompletaDataBase_internal and VersioneRidottaDataBase_internal are filled,
' reading the version once through VersioneCompletaDatabase and keeping only Major.Minor.Build.
' Later calls on the same instance reuse that cached value. Read methods return a string from the
' FunzioniComuni25, FunzioniComuni30 or FunzioniComuni35 routines, passing the shared
' ConnectionTimeOut_internal. Write methods build a short-lived SP25, SP30 or SP35 object with
' that timeout, run one operation on it, and pass its error flag, description and number to
' ImpostaValoriDiErrore, so a caller reads the outcome of a write from this object afterwards.
Imports LanleRix.Classi
Imports LanleRix.Classi.Ticket
Imports LanleRix.Classi.Ticket.Enum

Imports LanleRix.Funzioni.OggettiComuni
Imports LanleRix.Funzioni.OggettiComuni.Enum

Imports LanleRix.StoredProcedures.Enum

Imports System.Data.SqlClient


Partial Public Class SP

#Region " Campi "

#End Region

#Region " Funzioni e Sub Pubbliche "

    ''' <summary>
    ''' Permette di restituire la descrizione estesa dell'oggetto hardware
    ''' </summary>
    ''' <param name="NomeServer">Specifica il nome del computer sui cui risiede il dataBase</param>
    ''' <param name="NomeDatabase">Specifica il nome della base dati</param>
    ''' <param name="SIDOrganizzazione">Specifica il Giud dell'organizzazione da prendere in esame</param>
    ''' <param name="SIDHardware">Specifica il SID del harware di cui si vuole ottenere la descrizione estesa</param>
    ''' <returns>Restituisce la descrizione estesa dell'oggetto hardware.</returns>
    Public Function LeggiDescrizioneHardwareEstesa(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid) As String

        ' Every branch of the Select Case below assigns strRis, because Case Else catches whatever
        ' the first two cases miss, so the value returned always comes from one of the three
        ' version routines.
        Dim strRis As String

        strRis = ""

        ' The cached reduced version also acts as the "already read" flag. Nothing means no method
        ' on this instance has queried the version yet, so whichever method runs first performs
        ' the lookup with its own NomeServer and NomeDatabase. Every later call reuses the stored
        ' value, even when it passes different names.
        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Select Case on a Version relies on Version's comparison operators. Cases are tested from
        ' top to bottom and the first one that matches wins.
        Select Case VersioneRidottaDataBase_internal

            ' Anything up to and including 2.5.0, for example 2.5.0 or 2.1.4, is read through the
            ' 2.5 routine.
            Case Is <= New Version(2, 5, 0)

                strRis = FunzioniComuni25.LeggiDatiOggettoHardware_DescrizioneHardwareEstesa250(NomeServer, NomeDatabase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware)

            ' To is inclusive at both ends, so 3.0.0, 3.0.1, 3.0.2 and 3.0.3 use the 3.0 routine.
            ' A version between the two ranges, such as 2.6.0 or 2.9.9, matches neither case and
            ' falls to Case Else, as does 3.0.4 or anything higher.
            Case New Version(3, 0, 0) To New Version(3, 0, 3)

                strRis = FunzioniComuni30.LeggiDatiOggettoHardware_DescrizioneHardwareEstesa300(NomeServer, NomeDatabase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware)

            ' Everything not caught above, including 3.5.0 and later, is read through the 3.5
            ' routine.
            Case Else

                strRis = FunzioniComuni35.LeggiDatiOggettoHardware_DescrizioneHardwareEstesa350(NomeServer, NomeDatabase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware)

        End Select

        ' The string comes back exactly as the chosen routine produced it. No trimming or fallback
        ' text is applied here.
        Return strRis

    End Function

    ''' <summary>
    ''' Permette di restituire la descrizione estesa dell'oggetto postazione
    ''' </summary>
    ''' <param name="NomeServer">Specifica il nome del computer sui cui risiede il dataBase</param>
    ''' <param name="NomeDatabase">Specifica il nome della base dati</param>
    ''' <param name="SIDOrganizzazione">Specifica il Giud dell'organizzazione da prendere in esame</param>
    ''' <param name="SIDPostazione">Specifica il GUid della postazione di cui si vuole ottenere la descrizione estesa</param>
    ''' <returns>Restituisce la descrizione estesa della postazione.</returns>
    Public Function LeggiDescrizionePostazioneEstesa(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid) As String

        Dim strRis As String

        strRis = ""

        ' Fills the shared version cache only when no earlier call on this instance has done so.
        ' Otherwise the stored Major.Minor.Build is used as is.
        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' This uses the same three-way split as the hardware description. A reduced version of
        ' 2.5.0 picks the 2.5 routine, 3.0.2 picks the 3.0 routine, and 3.1.0 or 2.7.0 picks the
        ' 3.5 routine.
        Select Case VersioneRidottaDataBase_internal

            Case Is <= New Version(2, 5, 0)

                ' The postazione GUID is passed after the organization GUID, the same argument
                ' order the hardware lookups use.
                strRis = FunzioniComuni25.LeggiDatiPostazione_DescrizionePostazioneEstesa250(NomeServer, NomeDatabase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDPostazione)

            ' Both ends of this range are included, so a database at exactly 3.0.3 still uses the
            ' 3.0 routine.
            Case New Version(3, 0, 0) To New Version(3, 0, 3)

                strRis = FunzioniComuni30.LeggiDatiPostazione_DescrizionePostazioneEstesa300(NomeServer, NomeDatabase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDPostazione)

            Case Else

                ' The last step covers every version not matched above, with the same arguments as
                ' the other two branches.
                strRis = FunzioniComuni35.LeggiDatiPostazione_DescrizionePostazioneEstesa350(NomeServer, NomeDatabase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDPostazione)

        End Select

        Return strRis

    End Function

    ''' <summary>
    ''' Permette di restituire la descrizione estesa dell'oggetto servizio enterprise
    ''' </summary>
    ''' <param name="NomeServer">Specifica il nome del computer sui cui risiede il dataBase</param>
    ''' <param name="NomeDatabase">Specifica il nome della base dati</param>
    ''' <param name="SIDOrganizzazione">Specifica il Giud dell'organizzazione da prendere in esame</param>
    ''' <param name="SIDServizioEnterprise">Specifica il GUid del servizio enterprise di cui si vuole ottenere la descrizione estesa</param>
    ''' <returns>Restituisce la descrizione estesa del servizio enterprise.</returns>
    Public Function LeggiDescrizioneServizioEnterpriseEstesa(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDServizioEnterprise As Guid) As String

        Dim strRis As String

        strRis = ""

        ' The version is read and cached here like in the other methods. A later version-dependent
        ' call on this instance can then skip the lookup.
        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Every database version is sent to the 3.5 routine. This method has no branch on the
        ' cached version, so a 2.5 or 3.0 database is queried the same way as a 3.5 one.
        strRis = FunzioniComuni35.LeggiDatiServizioEnterprise_DescrizioneServizioEnterpriseEstesa350(NomeServer, NomeDatabase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDServizioEnterprise)

        Return strRis

    End Function

    ''' <summary>
    ''' Permette di restituire la descrizione del tipo harware
    ''' </summary>
    ''' <param name="NomeServer">Specifica il nome del computer sui cui risiede il dataBase</param>
    ''' <param name="NomeDatabase">Specifica il nome della base dati</param>
    ''' <param name="SIDOrganizzazione">Specifica il Giud dell'organizzazione da prendere in esame</param>
    ''' <param name="SIDHardware">Specifica il GUid dell'hardware di cui si vuole ottenere la descrizione del tipo hardware</param>
    ''' <returns>Restituisce la descrizione del tipo di hardware.</returns>
    Public Function LeggiDescrizioneTipoHardware(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid) As String

        Dim strRis As String

        strRis = ""

        ' Only the first version-aware call on an SP instance queries the database for its
        ' version. This check reuses the cached value after that.
        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' The hardware-type description follows the same boundaries as the extended hardware
        ' description: up to 2.5.0, then 3.0.0 through 3.0.3, then everything else.
        Select Case VersioneRidottaDataBase_internal

            Case Is <= New Version(2, 5, 0)

                ' The 2.5 routine receives the timeout from the shared field, so every helper in
                ' this class runs with the same connection timeout.
                strRis = FunzioniComuni25.LeggiDatiOggettoHardware_DescrizioneTipoHardware250(NomeServer, NomeDatabase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware)

            Case New Version(3, 0, 0) To New Version(3, 0, 3)

                strRis = FunzioniComuni30.LeggiDatiOggettoHardware_DescrizioneTipoHardware300(NomeServer, NomeDatabase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware)

            Case Else

                ' Also chosen for versions that fall between the first two ranges, such as 2.8.0.
                strRis = FunzioniComuni35.LeggiDatiOggettoHardware_DescrizioneTipoHardware350(NomeServer, NomeDatabase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware)

        End Select

        Return strRis

    End Function

    ''' <summary>
    ''' Permette di restituire la descrizione del tipo chiamata
    ''' </summary>
    ''' <param name="NomeServer">Specifica il nome del computer sui cui risiede il dataBase</param>
    ''' <param name="NomeDatabase">Specifica il nome della base dati</param>
    ''' <param name="SIDOrganizzazione">Specifica il Giud dell'organizzazione da prendere in esame</param>
    ''' <param name="SIDTipoChiamata">Specifica il SIDTipoChiamata di cui si vuole ottenere la descrizione</param>
    ''' <returns>Restituisce la descrizione del tipo di chiamata.</returns>
    Public Function LeggiDescrizioneTipoChiamata(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid) As String

        Dim strRis As String

        strRis = ""

        ' The cache is filled here even though only a single threshold is checked below.
        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Call types can only be read from schema 3.5.0 onward. For a reduced version of 3.4.9 or
        ' 3.0.3, the method returns a localized message from the resources instead of querying,
        ' and the caller receives it as an ordinary string, indistinguishable by type from a real
        ' description.
        If VersioneRidottaDataBase_internal < New Version(3, 5, 0) Then
            ' No error state is set on this path. The message text is the only sign that the
            ' lookup was not performed.
            strRis = My.Resources.Procedura_non_disponibile_per_questa_versione
        Else
            ' Reached for 3.5.0 and above, where the 3.5 routine reads the description for the
            ' given call type within the organization.
            strRis = FunzioniComuni35.LeggiDatiTicket_DescrizioneTipoChiamata350(NomeServer, NomeDatabase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDTipoChiamata)
        End If

        Return strRis

    End Function

    ''' <summary>
    ''' Permette di restituire il codice del tipo chiamata
    ''' </summary>
    ''' <param name="NomeServer">Specifica il nome del computer sui cui risiede il dataBase</param>
    ''' <param name="NomeDatabase">Specifica il nome della base dati</param>
    ''' <param name="SIDOrganizzazione">Specifica il Giud dell'organizzazione da prendere in esame</param>
    ''' <param name="SIDTipoChiamata">Specifica il SIDTipoChiamata di cui si vuole ottenere il codice</param>
    ''' <returns>Restituisce il codice del tipo di chiamata.</returns>
    Public Function LeggiCodiceTipoChiamata(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid) As String

        Dim strRis As String

        strRis = ""

        ' The same lazy version read as in the other methods. Only the first call on the instance
        ' touches the database for this.
        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDatabase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' The threshold matches LeggiDescrizioneTipoChiamata, so the code and the description of a
        ' call type are available from exactly the same versions.
        If VersioneRidottaDataBase_internal < New Version(3, 5, 0) Then
            ' Below 3.5.0, the resource message is returned in place of a code. A caller that
            ' stores or compares codes needs to check for it first.
            strRis = My.Resources.Procedura_non_disponibile_per_questa_versione
        Else
            ' Reads the code of the call type through the 3.5 routine, with the same arguments as
            ' the description lookup.
            strRis = FunzioniComuni35.LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, NomeDatabase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDTipoChiamata)
        End If

        Return strRis

    End Function

#Region " Documenti "

#Region " Documenti per Area "

    ''' <summary>
    ''' Creates or updates a document attached to an area. Every version of the database is handled
    ''' by SP35. The version check below only makes sure the shared cache is filled for other
    ''' methods.
    ''' </summary>
    Public Sub SPDocumentoAreaCreaOModifica(ByVal NomeServer As String, _
                                           ByVal NomeDataBase As String, _
                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                           ByVal SIDOrganizzazione As Guid, _
                                           ByVal SIDArea As Guid, _
                                           ByVal SIDDocumento As Guid, _
                                           ByVal NomeDocumento As String, _
                                           ByVal IsLink As Boolean, _
                                           ByVal ImageDocumento() As Byte)

        ' This fills the shared version cache on first use. The SP35 call that follows runs
        ' whatever version is found.
        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' A new SP35 is built for each call with the shared timeout, so its error values reflect
        ' only this operation when they are copied back.
        Dim Metodo As New SP35(ConnectionTimeOut_internal)
        ' IsLink and ImageDocumento are passed through unchanged. This method does not check
        ' whether the array is Nothing or empty, nor whether it agrees with IsLink.
        ' SwTestaDirittiEsecuzione is forwarded for the helper to act on.
        Metodo.SPDocumentoAreaCreaOModifica350(NomeServer, _
                                              NomeDataBase, _
                                              SwTestaDirittiEsecuzione, _
                                              SIDOrganizzazione, _
                                              SIDArea, _
                                              SIDDocumento, _
                                              NomeDocumento, _
                                              IsLink, _
                                              ImageDocumento)

        ' The Sub returns nothing, so the helper's error flag, description and number are handed
        ' to ImpostaValoriDiErrore. Without this step the outcome would be lost when Metodo goes
        ' out of scope.
        Call ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                  Metodo.DescrizioneErrore, _
                                  Metodo.NumeroErroreProcedura)

    End Sub

    ''' <summary>
    ''' Deletes a document from an area through SP35, keyed by organization, area and document
    ''' GUIDs. It does not branch on the version.
    ''' </summary>
    Public Sub SPDocumentoAreaElimina(ByVal NomeServer As String, _
                                      ByVal NomeDataBase As String, _
                                      ByVal SwTestaDirittiEsecuzione As Boolean, _
                                      ByVal SIDOrganizzazione As Guid, _
                                      ByVal SIDArea As Guid, _
                                      ByVal SIDDocumento As Guid)

        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' The new SP35 instance takes the shared connection timeout. Its error state starts fresh
        ' for this delete.
        Dim Metodo As New SP35(ConnectionTimeOut_internal)
        Metodo.SPDocumentoAreaElimina350(NomeServer, _
                                              NomeDataBase, _
                                              SwTestaDirittiEsecuzione, _
                                              SIDOrganizzazione, _
                                              SIDArea, _
                                              SIDDocumento)

        ' The caller learns whether the delete succeeded only by reading the error values on this
        ' SP instance after the call.
        Call ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                  Metodo.DescrizioneErrore, _
                                  Metodo.NumeroErroreProcedura)

    End Sub

    ''' <summary>
    ''' Renames an area document without touching its content. Only NomeDocumento is sent with the
    ''' identifying GUIDs.
    ''' </summary>
    Public Sub SPDocumentoAreaModificaNome(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                    ByVal SIDOrganizzazione As Guid, _
                                    ByVal SIDArea As Guid, _
                                    ByVal SIDDocumento As Guid, _
                                    ByVal NomeDocumento As String)

        ' If another method has already read the version, this block is skipped and no query is
        ' made.
        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim Metodo As New SP35(ConnectionTimeOut_internal)
        ' No image or link flag is passed here, unlike CreaOModifica, so only the name is changed
        ' by the helper.
        Metodo.SPDocumentoAreaModificaNome350(NomeServer, _
                                              NomeDataBase, _
                                              SwTestaDirittiEsecuzione, _
                                              SIDOrganizzazione, _
                                              SIDArea, _
                                              SIDDocumento, _
                                              NomeDocumento)

        ' The rename result is propagated the same way as the create and delete calls.
        Call ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                  Metodo.DescrizioneErrore, _
                                  Metodo.NumeroErroreProcedura)

    End Sub

#End Region

#Region " Documenti per Sito "

    ''' <summary>
    ''' Creates or updates a document attached to a site. It follows the same pattern as the area
    ''' version, with SIDSito in place of SIDArea.
    ''' </summary>
    Public Sub SPDocumentoSitoCreaOModifica(ByVal NomeServer As String, _
                                           ByVal NomeDataBase As String, _
                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                           ByVal SIDOrganizzazione As Guid, _
                                           ByVal SIDSito As Guid, _
                                           ByVal SIDDocumento As Guid, _
                                           ByVal NomeDocumento As String, _
                                           ByVal IsLink As Boolean, _
                                           ByVal ImageDocumento() As Byte)

        ' Lazy fill of the shared version cache, which this method itself does not consult.
        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim Metodo As New SP35(ConnectionTimeOut_internal)
        ' The site GUID sits where the area GUID sits in the area call. The other arguments,
        ' including the document bytes and IsLink, are forwarded unchanged.
        Metodo.SPDocumentoSitoCreaOModifica350(NomeServer, _
                                              NomeDataBase, _
                                              SwTestaDirittiEsecuzione, _
                                              SIDOrganizzazione, _
                                              SIDSito, _
                                              SIDDocumento, _
                                              NomeDocumento, _
                                              IsLink, _
                                              ImageDocumento)

        ' Carries the SP35 helper's error outcome onto this instance.
        Call ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                  Metodo.DescrizioneErrore, _
                                  Metodo.NumeroErroreProcedura)

    End Sub

    ''' <summary>
    ''' Deletes a site document through SP35. It needs the organization, site and document GUIDs to
    ''' identify it.
    ''' </summary>
    Public Sub SPDocumentoSitoElimina(ByVal NomeServer As String, _
                                      ByVal NomeDataBase As String, _
                                      ByVal SwTestaDirittiEsecuzione As Boolean, _
                                      ByVal SIDOrganizzazione As Guid, _
                                      ByVal SIDSito As Guid, _
                                      ByVal SIDDocumento As Guid)

        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' A fresh helper means no error left over from an earlier site operation can appear in
        ' this result.
        Dim Metodo As New SP35(ConnectionTimeOut_internal)
        Metodo.SPDocumentoSitoElimina350(NomeServer, _
                                              NomeDataBase, _
                                              SwTestaDirittiEsecuzione, _
                                              SIDOrganizzazione, _
                                              SIDSito, _
                                              SIDDocumento)

        ' The error values set here replace whatever the previous call left on this instance.
        Call ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                  Metodo.DescrizioneErrore, _
                                  Metodo.NumeroErroreProcedura)

    End Sub

    ''' <summary>
    ''' Renames a site document through SP35. Content and link flag are not sent.
    ''' </summary>
    Public Sub SPDocumentoSitoModificaNome(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                    ByVal SIDOrganizzazione As Guid, _
                                    ByVal SIDSito As Guid, _
                                    ByVal SIDDocumento As Guid, _
                                    ByVal NomeDocumento As String)

        ' Ensures the version cache is set before the helper runs.
        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim Metodo As New SP35(ConnectionTimeOut_internal)
        ' The helper receives the new name together with the keys of the site document.
        Metodo.SPDocumentoSitoModificaNome350(NomeServer, _
                                              NomeDataBase, _
                                              SwTestaDirittiEsecuzione, _
                                              SIDOrganizzazione, _
                                              SIDSito, _
                                              SIDDocumento, _
                                              NomeDocumento)

        ' Copies the rename outcome onto this SP object.
        Call ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                  Metodo.DescrizioneErrore, _
                                  Metodo.NumeroErroreProcedura)

    End Sub

#End Region

#Region " Documenti per Building "

    ''' <summary>
    ''' Creates or updates a document attached to a building. It has the same argument layout as the
    ''' area and site variants, keyed by SIDBuilding.
    ''' </summary>
    Public Sub SPDocumentoBuildingCreaOModifica(ByVal NomeServer As String, _
                                           ByVal NomeDataBase As String, _
                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                           ByVal SIDOrganizzazione As Guid, _
                                           ByVal SIDBuilding As Guid, _
                                           ByVal SIDDocumento As Guid, _
                                           ByVal NomeDocumento As String, _
                                           ByVal IsLink As Boolean, _
                                           ByVal ImageDocumento() As Byte)

        ' Fills the version cache on first use only.
        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim Metodo As New SP35(ConnectionTimeOut_internal)
        ' Forwards the building GUID, document GUID, name, link flag and document bytes to SP35 in
        ' the order the other CreaOModifica calls use.
        Metodo.SPDocumentoBuildingCreaOModifica350(NomeServer, _
                                              NomeDataBase, _
                                              SwTestaDirittiEsecuzione, _
                                              SIDOrganizzazione, _
                                              SIDBuilding, _
                                              SIDDocumento, _
                                              NomeDocumento, _
                                              IsLink, _
                                              ImageDocumento)

        ' The create or update outcome is read from this instance afterwards.
        Call ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                  Metodo.DescrizioneErrore, _
                                  Metodo.NumeroErroreProcedura)

    End Sub

    ''' <summary>
    ''' Deletes a building document through SP35, regardless of the cached version.
    ''' </summary>
    Public Sub SPDocumentoBuildingElimina(ByVal NomeServer As String, _
                                      ByVal NomeDataBase As String, _
                                      ByVal SwTestaDirittiEsecuzione As Boolean, _
                                      ByVal SIDOrganizzazione As Guid, _
                                      ByVal SIDBuilding As Guid, _
                                      ByVal SIDDocumento As Guid)

        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' The SP35 helper is created per call and discarded when the Sub ends.
        Dim Metodo As New SP35(ConnectionTimeOut_internal)
        Metodo.SPDocumentoBuildingElimina350(NomeServer, _
                                              NomeDataBase, _
                                              SwTestaDirittiEsecuzione, _
                                              SIDOrganizzazione, _
                                              SIDBuilding, _
                                              SIDDocumento)

        ' Hands the delete result back through the same error setter.
        Call ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                  Metodo.DescrizioneErrore, _
                                  Metodo.NumeroErroreProcedura)

    End Sub

    ''' <summary>
    ''' Renames a building document. Only the name and the identifying GUIDs reach the helper.
    ''' </summary>
    Public Sub SPDocumentoBuildingModificaNome(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                    ByVal SIDOrganizzazione As Guid, _
                                    ByVal SIDBuilding As Guid, _
                                    ByVal SIDDocumento As Guid, _
                                    ByVal NomeDocumento As String)

        ' Skipped when the version has already been cached by an earlier call.
        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim Metodo As New SP35(ConnectionTimeOut_internal)
        ' The building rename is keyed by organization, building and document, matching the delete
        ' call.
        Metodo.SPDocumentoBuildingModificaNome350(NomeServer, _
                                              NomeDataBase, _
                                              SwTestaDirittiEsecuzione, _
                                              SIDOrganizzazione, _
                                              SIDBuilding, _
                                              SIDDocumento, _
                                              NomeDocumento)

        ' Carries the helper's error flag, description and number back to this instance.
        Call ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                  Metodo.DescrizioneErrore, _
                                  Metodo.NumeroErroreProcedura)

    End Sub

#End Region

#Region " Documenti per Piano "

    ''' <summary>
    ''' Creates or updates a document attached to a floor (Piano) through SP35, with the same
    ''' argument order as the other CreaOModifica methods.
    ''' </summary>
    Public Sub SPDocumentoPianoCreaOModifica(ByVal NomeServer As String, _
                                           ByVal NomeDataBase As String, _
                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                           ByVal SIDOrganizzazione As Guid, _
                                           ByVal SIDPiano As Guid, _
                                           ByVal SIDDocumento As Guid, _
                                           ByVal NomeDocumento As String, _
                                           ByVal IsLink As Boolean, _
                                           ByVal ImageDocumento() As Byte)

        ' The version is read only when the cache is still empty.
        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim Metodo As New SP35(ConnectionTimeOut_internal)
        ' SIDPiano takes the position of the container GUID. The document payload and IsLink are
        ' passed through as given.
        Metodo.SPDocumentoPianoCreaOModifica350(NomeServer, _
                                              NomeDataBase, _
                                              SwTestaDirittiEsecuzione, _
                                              SIDOrganizzazione, _
                                              SIDPiano, _
                                              SIDDocumento, _
                                              NomeDocumento, _
                                              IsLink, _
                                              ImageDocumento)

        ' This makes the helper's outcome visible on this instance after the call.
        Call ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                  Metodo.DescrizioneErrore, _
                                  Metodo.NumeroErroreProcedura)

    End Sub

    ''' <summary>
    ''' Deletes a floor document through SP35, identified by organization, floor and document GUIDs.
    ''' </summary>
    Public Sub SPDocumentoPianoElimina(ByVal NomeServer As String, _
                                      ByVal NomeDataBase As String, _
                                      ByVal SwTestaDirittiEsecuzione As Boolean, _
                                      ByVal SIDOrganizzazione As Guid, _
                                      ByVal SIDPiano As Guid, _
                                      ByVal SIDDocumento As Guid)

        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' A new helper with the shared timeout performs this single delete.
        Dim Metodo As New SP35(ConnectionTimeOut_internal)
        Metodo.SPDocumentoPianoElimina350(NomeServer, _
                                              NomeDataBase, _
                                              SwTestaDirittiEsecuzione, _
                                              SIDOrganizzazione, _
                                              SIDPiano, _
                                              SIDDocumento)

        ' Propagates the delete result.
        Call ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                  Metodo.DescrizioneErrore, _
                                  Metodo.NumeroErroreProcedura)

    End Sub

    ''' <summary>
    ''' Renames a floor document. Content and link flag stay untouched.
    ''' </summary>
    Public Sub SPDocumentoPianoModificaNome(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                    ByVal SIDOrganizzazione As Guid, _
                                    ByVal SIDPiano As Guid, _
                                    ByVal SIDDocumento As Guid, _
                                    ByVal NomeDocumento As String)

        ' Fills the shared version cache if no earlier call has done so.
        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim Metodo As New SP35(ConnectionTimeOut_internal)
        ' Sends the new name with the floor and document keys.
        Metodo.SPDocumentoPianoModificaNome350(NomeServer, _
                                              NomeDataBase, _
                                              SwTestaDirittiEsecuzione, _
                                              SIDOrganizzazione, _
                                              SIDPiano, _
                                              SIDDocumento, _
                                              NomeDocumento)

        ' The rename outcome replaces any previous error values on this instance.
        Call ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                  Metodo.DescrizioneErrore, _
                                  Metodo.NumeroErroreProcedura)

    End Sub

#End Region

#Region " Documenti per Room "

    ''' <summary>
    ''' Creates or updates a document attached to a room, keyed by SIDRoom and handled by SP35 for
    ''' every version.
    ''' </summary>
    Public Sub SPDocumentoRoomCreaOModifica(ByVal NomeServer As String, _
                                           ByVal NomeDataBase As String, _
                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                           ByVal SIDOrganizzazione As Guid, _
                                           ByVal SIDRoom As Guid, _
                                           ByVal SIDDocumento As Guid, _
                                           ByVal NomeDocumento As String, _
                                           ByVal IsLink As Boolean, _
                                           ByVal ImageDocumento() As Byte)

        ' The cache fill is shared with all other methods of this class.
        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim Metodo As New SP35(ConnectionTimeOut_internal)
        ' The room GUID fills the container slot, and the document bytes and IsLink are forwarded
        ' unchanged.
        Metodo.SPDocumentoRoomCreaOModifica350(NomeServer, _
                                              NomeDataBase, _
                                              SwTestaDirittiEsecuzione, _
                                              SIDOrganizzazione, _
                                              SIDRoom, _
                                              SIDDocumento, _
                                              NomeDocumento, _
                                              IsLink, _
                                              ImageDocumento)

        ' Copies the helper's outcome onto this instance.
        Call ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                  Metodo.DescrizioneErrore, _
                                  Metodo.NumeroErroreProcedura)

    End Sub

    ''' <summary>
    ''' Deletes a room document through SP35.
    ''' </summary>
    Public Sub SPDocumentoRoomElimina(ByVal NomeServer As String, _
                                      ByVal NomeDataBase As String, _
                                      ByVal SwTestaDirittiEsecuzione As Boolean, _
                                      ByVal SIDOrganizzazione As Guid, _
                                      ByVal SIDRoom As Guid, _
                                      ByVal SIDDocumento As Guid)

        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Each delete gets its own SP35 instance, built with the shared timeout.
        Dim Metodo As New SP35(ConnectionTimeOut_internal)
        Metodo.SPDocumentoRoomElimina350(NomeServer, _
                                              NomeDataBase, _
                                              SwTestaDirittiEsecuzione, _
                                              SIDOrganizzazione, _
                                              SIDRoom, _
                                              SIDDocumento)

        ' Propagates the delete result the same way as the other document operations.
        Call ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                  Metodo.DescrizioneErrore, _
                                  Metodo.NumeroErroreProcedura)

    End Sub

    ''' <summary>
    ''' Renames a room document. This is the last of the document operations and follows the same
    ''' pattern as the other containers.
    ''' </summary>
    Public Sub SPDocumentoRoomModificaNome(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                    ByVal SIDOrganizzazione As Guid, _
                                    ByVal SIDRoom As Guid, _
                                    ByVal SIDDocumento As Guid, _
                                    ByVal NomeDocumento As String)

        ' The version is read here only if no earlier call filled the cache.
        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim Metodo As New SP35(ConnectionTimeOut_internal)
        ' Only the new name and the keys of the room document reach the helper.
        Metodo.SPDocumentoRoomModificaNome350(NomeServer, _
                                              NomeDataBase, _
                                              SwTestaDirittiEsecuzione, _
                                              SIDOrganizzazione, _
                                              SIDRoom, _
                                              SIDDocumento, _
                                              NomeDocumento)

        ' Carries the rename outcome back to this SP instance.
        Call ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                  Metodo.DescrizioneErrore, _
                                  Metodo.NumeroErroreProcedura)

    End Sub

#End Region

#End Region

#Region " Query Rentador "

#Region " QFlag1 "

    ''' <summary>
    ''' Creates or updates a QFlag1 entry identified by SIDQFlag1 with a text description, picking
    ''' one of four helpers by the reduced version. Unlike the component variant, no organization
    ''' GUID is involved.
    ''' </summary>
    Public Sub SPQueryRentadorFlag1CreaOModifica(ByVal NomeServer As String, _
                                                 ByVal NomeDataBase As String, _
                                                 ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                 ByVal SIDQFlag1 As System.Guid, _
                                                 ByVal DescrizioneQFlag1 As String)

        ' Unlike the document operations, the cached version actually chooses the helper here, so
        ' it must be filled before the Select Case.
        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Case order matters. A reduced version of 3.0.3 fails the 3.0.0 To 3.0.2 range and
        ' reaches Case Is < 3.5.0, so it uses the 303 routine, as do 3.0.4 and 3.4.9.
        Select Case VersioneRidottaDataBase_internal

            ' Every version below 3.0.0, for example 2.9.9 or 2.5.0, uses the SP25 method.
            Case Is < New Version(3, 0, 0)

                ' Each Case is its own block in VB, so Metodo can be declared again with a
                ' different helper type in every branch.
                Dim Metodo As New SP25(ConnectionTimeOut_internal)
                Metodo.NuovoQGFlag1(NomeServer, NomeDataBase, SIDQFlag1, DescrizioneQFlag1)

                Call Me.ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                              Metodo.DescrizioneErrore, _
                                              Metodo.NumeroErroreProcedura)

            ' Covers 3.0.0, 3.0.1 and 3.0.2 inclusive, which are handled by the 300 routine of
            ' SP30.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)

                Dim Metodo As New SP30(ConnectionTimeOut_internal)
                Metodo.SPQueryRentadorFlag1CreaOModifica300(NomeServer, NomeDataBase, SIDQFlag1, DescrizioneQFlag1)

                Call Me.ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                              Metodo.DescrizioneErrore, _
                                              Metodo.NumeroErroreProcedura)

            ' Only versions from 3.0.3 up to, but not including, 3.5.0 get here, since the earlier
            ' cases have already taken everything lower.
            Case Is < New Version(3, 5, 0)

                Dim Metodo As New SP30(ConnectionTimeOut_internal)
                ' This is the same SP30 class as the previous branch, but it calls the 303 routine
                ' instead of the 300 one.
                Metodo.SPQueryRentadorFlag1CreaOModifica303(NomeServer, NomeDataBase, SIDQFlag1, DescrizioneQFlag1)

                Call Me.ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                              Metodo.DescrizioneErrore, _
                                              Metodo.NumeroErroreProcedura)

            ' Applies to 3.5.0 and above. Only this branch passes SwTestaDirittiEsecuzione,
            ' because the older helpers take no such argument, so the flag has no effect on
            ' earlier databases.
            Case Else

                Dim Metodo As New SP35(ConnectionTimeOut_internal)
                Metodo.SPQueryRentadorFlag1CreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDQFlag1, DescrizioneQFlag1)

                ' Every branch ends with the same error hand-off, so the caller reads the outcome
                ' from this instance whichever helper ran.
                Call Me.ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                              Metodo.DescrizioneErrore, _
                                              Metodo.NumeroErroreProcedura)
        End Select

    End Sub

    ''' <summary>
    ''' Links a component to a QFlag1 entry for SIDOrganizzazione. It uses the same version split as
    ''' SPQueryRentadorFlag1CreaOModifica.
    ''' </summary>
    Public Sub SPQueryRentadorFlag1ComponenteCreaOModifica(ByVal NomeServer As String, _
                                                           ByVal NomeDataBase As String, _
                                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                           ByVal SIDQGFlag1 As System.Guid, _
                                                           ByVal SIDOrganizzazione As System.Guid, _
                                                           ByVal SIDFlag1 As System.Guid)

        ' The version must be cached before the Select Case, since it decides which of the four
        ' helpers links the component.
        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            ' Pre-3.0 databases use the SP25 method, which takes the three GUIDs in the same order
            ' as the newer routines.
            Case Is < New Version(3, 0, 0)

                Dim Metodo As New SP25(ConnectionTimeOut_internal)
                Metodo.NuovoQGFlag1Componente(NomeServer, NomeDataBase, SIDQGFlag1, SIDOrganizzazione, SIDFlag1)

                Call Me.ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                              Metodo.DescrizioneErrore, _
                                              Metodo.NumeroErroreProcedura)

            ' Covers 3.0.0 through 3.0.2. A database at 3.0.3 skips this branch and is handled by
            ' the next one.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)

                Dim Metodo As New SP30(ConnectionTimeOut_internal)
                Metodo.SPQueryRentadorFlag1ComponenteCreaOModifica300(NomeServer, NomeDataBase, SIDQGFlag1, SIDOrganizzazione, SIDFlag1)

                Call Me.ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                              Metodo.DescrizioneErrore, _
                                              Metodo.NumeroErroreProcedura)

            ' Reached by 3.0.3 up to 3.4.x, after the earlier cases have taken lower versions.
            Case Is < New Version(3, 5, 0)

                Dim Metodo As New SP30(ConnectionTimeOut_internal)
                Metodo.SPQueryRentadorFlag1ComponenteCreaOModifica303(NomeServer, NomeDataBase, SIDQGFlag1, SIDOrganizzazione, SIDFlag1)

                Call Me.ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                              Metodo.DescrizioneErrore, _
                                              Metodo.NumeroErroreProcedura)
            ' From 3.5.0 onward, SwTestaDirittiEsecuzione is inserted right after the database
            ' name, ahead of the three GUIDs.
            Case Else

                Dim Metodo As New SP35(ConnectionTimeOut_internal)
                Metodo.SPQueryRentadorFlag1ComponenteCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDQGFlag1, SIDOrganizzazione, SIDFlag1)

                ' Carries the outcome of whichever helper ran back to this instance.
                Call Me.ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                              Metodo.DescrizioneErrore, _
                                              Metodo.NumeroErroreProcedura)
        End Select

    End Sub

    ''' <summary>
    ''' Deletes a QFlag1 entry. It uses the same version split and Case order as
    ''' SPQueryRentadorFlag1CreaOModifica.
    ''' </summary>
    Public Sub SPQueryRentadorFlag1Elimina(ByVal NomeServer As String, _
                                           ByVal NomeDataBase As String, _
                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                           ByVal SIDQFlag1 As System.Guid)

        ' Fills the shared version cache that the Select Case below depends on.
        If VersioneRidottaDataBase_internal Is Nothing Then ' Se la versione del database non è stata ancora richiamata
            ' Leggo la versione attuale del database
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            ' Versions under 3.0.0 delete through SP25, passing only the entry GUID.
            Case Is < New Version(3, 0, 0)

                Dim Metodo As New SP25(ConnectionTimeOut_internal)
                Metodo.EliminaQGFlag1(NomeServer, NomeDataBase, SIDQFlag1)

                Call Me.ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                              Metodo.DescrizioneErrore, _
                                              Metodo.NumeroErroreProcedura)

            ' Inclusive range 3.0.0 to 3.0.2, handled by the SP30 300 delete.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)

                Dim Metodo As New SP30(ConnectionTimeOut_internal)
                Metodo.SPQueryRentadorFlag1Elimina300(NomeServer, NomeDataBase, SIDQFlag1)

                Call Me.ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                              Metodo.DescrizioneErrore, _
                                              Metodo.NumeroErroreProcedura)

            ' Handles 3.0.3 up to 3.4.x with the 303 delete, because 3.0.3 already failed the
            ' previous range.
            Case Is < New Version(3, 5, 0)

                Dim Metodo As New SP30(ConnectionTimeOut_internal)
                Metodo.SPQueryRentadorFlag1Elimina303(NomeServer, NomeDataBase, SIDQFlag1)

                Call Me.ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                              Metodo.DescrizioneErrore, _
                                              Metodo.NumeroErroreProcedura)
            ' From 3.5.0 onward the rights flag is forwarded along with the entry GUID.
            Case Else

                Dim Metodo As New SP35(ConnectionTimeOut_internal)
                Metodo.SPQueryRentadorFlag1Elimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDQFlag1)

                ' Propagates the delete outcome, as in every other branch.
                Call Me.ImpostaValoriDiErrore(Metodo.ErroreProcedura, _
                                              Metodo.DescrizioneErrore, _
                                              Metodo.NumeroErroreProcedura)
        End Select
    End Sub

#End Region

#End Region

#End Region

End Class
