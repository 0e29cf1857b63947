''' <summary>
''' Values and helpers the print elements, the page designer and the print preview share. The
''' system rows use the fixed GUIDs the upgrade scripts of part 011 write (...0001 the load
''' workstation, the default workstation, the entrance room and the system rows; ...0002 the unload
''' workstation and the exit room); "no date" is 1 January 1800. The *_global fields describe the
''' page and the printer the preview has selected; the elements read them while they draw.
''' </summary>
Public Module FunzioniDiStampa

    Public ReadOnly GUID_NULLO As Guid = Guid.Empty
    Public ReadOnly GUID_SISTEMA As New Guid("00000000-0000-0000-0000-000000000001")
    Public ReadOnly GUID_POSTAZIONE_CARICO As New Guid("00000000-0000-0000-0000-000000000001")
    Public ReadOnly GUID_POSTAZIONE_SCARICO As New Guid("00000000-0000-0000-0000-000000000002")
    Public ReadOnly GUID_POSTAZIONE_PREDEFINITA As New Guid("00000000-0000-0000-0000-000000000001")
    Public ReadOnly GUID_ROOM_INGRESSO As New Guid("00000000-0000-0000-0000-000000000001")
    Public ReadOnly GUID_ROOM_USCITA As New Guid("00000000-0000-0000-0000-000000000002")
    Public ReadOnly DATA_DUMMY As Date = #1/1/1800#

    ''' <summary>
    ''' Prefixes of the placeholder names "[prefix: TEXT]": what the element reads. GB global,
    ''' ST ticket, STC ticket contact workstation, HO hardware object, HOO hardware owner
    ''' workstation, WS workstation, WSM workstation manager, ES enterprise service, ESO enterprise
    ''' service owner workstation.
    ''' </summary>
    Public Const PREFISSO_GB As String = "GB"
    Public Const PREFISSO_ST As String = "ST"
    Public Const PREFISSO_STC As String = "STC"
    Public Const PREFISSO_HO As String = "HO"
    Public Const PREFISSO_HOO As String = "HOO"
    Public Const PREFISSO_WS As String = "WS"
    Public Const PREFISSO_WSM As String = "WSM"
    Public Const PREFISSO_ES As String = "ES"
    Public Const PREFISSO_ESO As String = "ESO"

    ''' <summary>
    ''' The icon set every element draws its icons from.
    ''' </summary>
    Public Icone_global As New LanleRix.IconeHardware.Icone

    ''' <summary>
    ''' Size of the selected paper in hundredths of an inch, its orientation and the rotation of the
    ''' text; the ratio between the printable area and the paper, by which the elements scale their
    ''' designer coordinates; the shift of the page origin.
    ''' </summary>
    Public DocumentoCorrenteWidth_global As Integer
    Public DocumentoCorrenteHeight_global As Integer
    Public DocumentoCorrenteLandscape_global As Boolean = False
    Public DocumentoCorrenteRotazione_global As GradiDiRotazione = GradiDiRotazione.G_0
    Public CoefficienteDisplacement_X_global As Double = 1
    Public CoefficienteDisplacement_Y_global As Double = 1
    Public DocumentoCorrente_DeltaX_global As Integer = 0
    Public DocumentoCorrente_DeltaY_global As Integer = 0

    ''' <summary>
    ''' The hard margins of the selected printer, in hundredths of an inch.
    ''' </summary>
    Public StampanteCorrenteBordoAssolutoSinistra_global As Single
    Public StampanteCorrenteBordoAssolutoAlto_global As Single
    Public StampanteCorrenteBordoAssolutoDestra_global As Single
    Public StampanteCorrenteBordoAssolutoBasso_global As Single

    ''' <summary>
    ''' The one-word state shown beside an element in the lists.
    ''' </summary>
    Public Function StringaCompatibilitàCompatta(ByVal Compatibilità As TipoCompatibilitàElementoConModuloDiStampa) As String
        Select Case Compatibilità
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                Return My.Resources.Compatibile
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Return My.Resources.Non_supportato
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_DEPRECATO
                Return My.Resources.Deprecato
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
                Return My.Resources.Non_compatibile
            Case Else
                Return My.Resources.Non_riconosciuto
        End Select
    End Function

    ''' <summary>
    ''' The sentence that explains the state, as listed in FormListaElementiStampaNonCompatibili.
    ''' </summary>
    Public Function StringaCompatibilitàEstesa(ByVal Compatibilità As TipoCompatibilitàElementoConModuloDiStampa) As String
        Select Case Compatibilità
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                Return My.Resources.Il_controllo_è_compatibile_con_il_modulo
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Return My.Resources.Il_controllo_è_compatibile_con_il_tipo_di_modulo_ma_non_è_supportato_dalla_corrente_versione_del_database
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_DEPRECATO
                Return My.Resources.Il_controllo_è_deprecato_per_la_versione_corrente
            Case TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
                Return My.Resources.Il_controllo_non_è_compatibile_con_il_modulo
            Case Else
                Return My.Resources.Il_controllo_non_è_stato_riconosciuto
        End Select
    End Function

    ''' <summary>
    ''' The text a label shows for Testo, which is what a text element prints: a label reads "&amp;" as the
    ''' mark of the access key and shows "&amp;&amp;" as one "&amp;", so "Rossi &amp;&amp; Figli" prints "Rossi &amp; Figli" and
    ''' "&amp;Note" prints "Note".
    ''' </summary>
    Public Function FormattaStringaPerStampa(ByVal Testo As String) As String
        If Testo Is Nothing Then Return ""
        Dim Risultato As New System.Text.StringBuilder(Testo.Length)
        Dim i As Integer = 0
        While i < Testo.Length
            If Testo(i) = "&"c Then
                If i + 1 < Testo.Length AndAlso Testo(i + 1) = "&"c Then
                    Risultato.Append("&"c)
                    i += 1
                End If
                i += 1
            Else
                Risultato.Append(Testo(i))
                i += 1
            End If
        End While
        Return Risultato.ToString
    End Function

    Private ElementiPerCodice_internal As Dictionary(Of Short, Type)

    ''' <summary>
    ''' Builds the print element stored with CodiceElemento in ModuliStampaPagineElementi: a new,
    ''' not yet initialised instance of the element class whose TipoElemento is that code. The
    ''' caller then calls InizializzaOggetto with the database version and the module. A code no
    ''' class carries gives a bare OggettoGrafico, which draws nothing.
    ''' </summary>
    Public Function CreaElementoStampa(ByVal VersioneDatabase As Version, ByVal CodiceElemento As Short) As OggettoGrafico
        If ElementiPerCodice_internal Is Nothing Then
            Dim Elenco As New Dictionary(Of Short, Type)
            For Each Tipo As Type In GetType(OggettoGrafico).Assembly.GetTypes()
                If Tipo.IsSubclassOf(GetType(OggettoGrafico)) AndAlso Not Tipo.IsAbstract _
                AndAlso Tipo.GetConstructor(Type.EmptyTypes) IsNot Nothing Then
                    ' A class that cannot be built here (a picture it reads is missing) is left
                    ' out; the others still get their code.
                    Try
                        Using Campione As OggettoGrafico = CType(Activator.CreateInstance(Tipo), OggettoGrafico)
                            Campione.InizializzaOggetto(VersioneDatabase, TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE, "")
                            If Not Elenco.ContainsKey(Campione.TipoElemento) Then Elenco.Add(Campione.TipoElemento, Tipo)
                        End Using
                    Catch ex As Exception
                    End Try
                End If
            Next
            ElementiPerCodice_internal = Elenco
        End If
        Dim TipoElemento As Type = Nothing
        If ElementiPerCodice_internal.TryGetValue(CodiceElemento, TipoElemento) Then
            Return CType(Activator.CreateInstance(TipoElemento), OggettoGrafico)
        End If
        Return New OggettoGrafico
    End Function

End Module
