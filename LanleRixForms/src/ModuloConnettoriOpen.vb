''' <summary>
''' The two sources of ListaControlliConnettoreOpenEsterna.CaricaDati: the Open connectors offered for
''' download (the openconnector elements of versioni2.xml on the update path, as the console's update
''' check reads them) and those installed here (HKLM GarbeVo\Connettori\DormeNix, read through their
''' Metadata). Both fill the list by UniqueKey.
''' </summary>
Friend Module ModuloConnettoriOpen

    ''' <summary>
    ''' Reads the update path from the registry, downloads versioni2.xml from it and adds or
    ''' replaces one list entry per openconnector element. It returns False on any failure, and
    ''' entries added before that failure stay in the list. It returns True even when there are no
    ''' elements.
    ''' </summary>
    Friend Function CercaVersioniNuoveConnettoriOpenInRete(ByVal ListaConnettoriOpen As SortedList(Of String, LanleRix.StoredProcedures.OpenConnector)) As Boolean
        Dim VersioneConsole As Version = Nothing
        Dim PercorsoInstallazione As String = ""
        Dim PercorsoAggiornamenti As String = ""
        Dim Documento As New System.Xml.XmlDocument

        ' Leaves the list untouched when the registry read fails or the update path is blank.
        If Not New LanleRix.Registry.ChiaviRegistro().LeggiChiaveLMSoftwareGarbeVoLanleRixNet(VersioneConsole, PercorsoInstallazione, PercorsoAggiornamenti) OrElse Trim(PercorsoAggiornamenti) = "" Then Return False
        Try
            Documento.XmlResolver = Nothing
            ' The query suffix joins year, month and day without padding, so it changes from day
            ' to day.
            Documento.LoadXml(New System.Net.WebClient().DownloadString(PercorsoAggiornamenti & "/versioni2.xml?" & Date.Today.Year.ToString & Date.Today.Month.ToString & Date.Today.Day.ToString))
            For Each Nodo As System.Xml.XmlElement In Documento.SelectNodes("/versioni/openconnector")
                ' A missing MinimumDBVersion defaults to 3.5.0. Val of an absent attribute is 0,
                ' so Beta and the mandatory flag become False. A missing or malformed GUID or
                ' version text throws and ends the whole scan with False.
                Dim Connettore As New LanleRix.StoredProcedures.OpenConnector(New Guid(Nodo.GetAttribute("GUID")), New Version(Nodo.InnerText), Val(Nodo.GetAttribute("Beta")) <> 0, Nodo.GetAttribute("ServiceName"), Nodo.GetAttribute("Description"), Nodo.GetAttribute("DownloadPath"), Nodo.GetAttribute("InstallDirectory"), Nodo.GetAttribute("Filename"), Nodo.GetAttribute("Manufacturer"), Nodo.GetAttribute("ManufacturerSite"), Nodo.GetAttribute("ManufacturerSiteShowAs"), New Version(If(Nodo.GetAttribute("MinimumDBVersion") = "", "3.5.0", Nodo.GetAttribute("MinimumDBVersion"))), CType(Val(Nodo.GetAttribute("MinimumDBConfiguration")), LanleRix.StoredProcedures.ConfigurazioneLanleRix), Val(Nodo.GetAttribute("MinimumDBConfigurationIsMandatory")) <> 0)
                ' An entry with the same UniqueKey, from either source, is overwritten.
                ListaConnettoriOpen(Connettore.UniqueKey) = Connettore
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Friend Sub CercaVersioniInstallateConnettoriOpen(ByVal ListaConnettoriOpen As SortedList(Of String, LanleRix.StoredProcedures.OpenConnector))
        Dim Chiavi As New LanleRix.Registry.ChiaviRegistro
        ' Opens the 32-bit view of HKLM software read-only.
        Dim ChiaveOpen As Microsoft.Win32.RegistryKey = Chiavi.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(Chiavi.REGISTRY_PARTIAL_PATH_GarbeVo_Connettori_DormeNix, False)

        ' Without the connectors key the list is left unchanged.
        If ChiaveOpen Is Nothing Then Return
        For Each NomeSottochiave As String In ChiaveOpen.GetSubKeyNames
            If Chiavi.IsConnectorInstalled(NomeSottochiave) Then
                Dim Metadati As New DormeNix.Metadata.Metadata(New Guid(NomeSottochiave))
                ' The install directory is the last folder of HomeDirectory once trailing
                ' backslashes are trimmed, so "C:\A\B\" gives "B". The download path and file name
                ' stay empty.
                Dim Connettore As New LanleRix.StoredProcedures.OpenConnector(Metadati.ConnectorGUID, Metadati.PRODUCT_VERSION, Metadati.Beta, Metadati.ServiceName, Metadati.CONNECTOR_NAME, "", Mid(Metadati.HomeDirectory.TrimEnd("\"c), InStrRev(Metadati.HomeDirectory.TrimEnd("\"c), "\") + 1), "", Metadati.Manufacturer, Metadati.ManufacturerSite, Metadati.ManufacturerSiteShowAs, Metadati.MinimumDBVersion, Metadati.MinimumDBConfiguration, Metadati.MinimumDBConfigurationIsMandatory)
                ListaConnettoriOpen(Connettore.UniqueKey) = Connettore
            End If
        Next
    End Sub

End Module
