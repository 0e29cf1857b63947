Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class ChiaviRegistro

#Region "Chiavi Registro rentador"


    ''' <summary>
    ''' Definisce lo stile del riempimento.
    ''' </summary>
    ''' <remarks>
    ''' Valore: GraficiTitoloBackHatchStyle<br />
    ''' Chiave: Opzioni\Grafici\Titolo<br />
    ''' Tipo Chiave: CURRENT_USER <br />
    ''' Tipo: ChartHatchStyle <br />
    ''' Limitazioni: Un valore diverso da nothing
    ''' </remarks>
    Public Property GraficiTitoloBackHatchStyle() As ChartHatchStyle
        Get
            Dim Valoretemp As String = ""
            Dim ValoreMetodo As ChartHatchStyle

            ' The default is passed as its member name, so the fallback string is one Enum.Parse
            ' below turns back into the default. Only the parse is inside Try; an exception from
            ' this read is not caught here.
            Valoretemp = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                                ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, _
                                                                REGISTRY_KEY_CU_GRAFICI_TITOLO, _
                                                                REGISTRY_VALUE_GRAFICI_TITOLO_BackHatchStyle, _
                                                                REGISTRY_VALUE_GRAFICI_TITOLO_BackHatchStyle_DEFAULT.ToString)
            Try

                ' Enum.Parse here is case-sensitive. It also accepts a plain number, so a stored
                ' numeric string yields that value even if no member defines it. A blank, unknown
                ' or mistyped name throws and falls through to the default.
                ValoreMetodo = CType([Enum].Parse(GetType(ChartHatchStyle), Valoretemp), ChartHatchStyle)
                Return ValoreMetodo

            Catch ex As Exception
                ' Any parse error returns the default without rewriting the registry, so a bad
                ' stored value is met again on every read.
                Return REGISTRY_VALUE_GRAFICI_TITOLO_BackHatchStyle_DEFAULT
            End Try
        End Get
        Set(ByVal value As ChartHatchStyle)

            ' value.ToString writes the member name, the form the getter parses back. A value with
            ' no named member is written as its number, which the getter also accepts.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, _
                                                REGISTRY_KEY_CU_GRAFICI_TITOLO, _
                                                REGISTRY_VALUE_GRAFICI_TITOLO_BackHatchStyle, _
                                                value.ToString)

        End Set
    End Property


    ''' <summary>
    ''' Posiziona il contenitore nella parte superiore o inferiore del controllo chart e ridimensiona la superficie disegnabile in misura sufficiente a ospitare il controllo
    ''' </summary>
    ''' <remarks>
    ''' Valore: GraficiTitoloDocking<br />
    ''' Chiave: Opzioni\Grafici\Titolo<br />
    ''' Tipo Chiave: CURRENT_USER <br />
    ''' Tipo: Docking <br />
    ''' Limitazioni: Un valore diverso da nothing
    ''' </remarks>
    Public Property GraficiTitoloDocking() As Docking
        Get
            Dim Valoretemp As String = ""
            Dim ValoreMetodo As Docking

            Valoretemp = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                                ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, _
                                                                REGISTRY_KEY_CU_GRAFICI_TITOLO, _
                                                                REGISTRY_VALUE_GRAFICI_TITOLO_Docking, _
                                                                REGISTRY_VALUE_GRAFICI_TITOLO_Docking_DEFAULT.ToString)
            Try

                ' Same parse rules as GraficiTitoloBackHatchStyle: case-sensitive names, numeric
                ' strings accepted, anything else falls to the default.
                ValoreMetodo = CType([Enum].Parse(GetType(Docking), Valoretemp), Docking)
                Return ValoreMetodo

            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_TITOLO_Docking_DEFAULT
            End Try
        End Get
        Set(ByVal value As Docking)

            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, _
                                                REGISTRY_KEY_CU_GRAFICI_TITOLO, _
                                                REGISTRY_VALUE_GRAFICI_TITOLO_Docking, _
                                                value.ToString)

        End Set
    End Property

    ''' <summary>
    ''' Definisce lo stile del riempimento.
    ''' </summary>
    ''' <remarks>
    ''' Valore: GraficiTitoloBackGradientStyle<br />
    ''' Chiave: Opzioni\Grafici\Titolo<br />
    ''' Tipo Chiave: CURRENT_USER <br />
    ''' Tipo: GradientStyle <br />
    ''' Limitazioni: Un valore diverso da nothing
    ''' </remarks>
    Public Property GraficiTitoloBackGradientStyle() As GradientStyle
        Get
            Dim Valoretemp As String = ""
            Dim ValoreMetodo As GradientStyle

            Valoretemp = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                                ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, _
                                                                REGISTRY_KEY_CU_GRAFICI_TITOLO, _
                                                                REGISTRY_VALUE_GRAFICI_TITOLO_BackGradientStyle, _
                                                                REGISTRY_VALUE_GRAFICI_TITOLO_BackGradientStyle_DEFAULT.ToString)
            Try

                ' Same parse rules as GraficiTitoloBackHatchStyle: case-sensitive names, numeric
                ' strings accepted, anything else falls to the default.
                ValoreMetodo = CType([Enum].Parse(GetType(GradientStyle), Valoretemp), GradientStyle)
                Return ValoreMetodo

            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_TITOLO_BackGradientStyle_DEFAULT
            End Try
        End Get
        Set(ByVal value As GradientStyle)

            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, _
                                                REGISTRY_KEY_CU_GRAFICI_TITOLO, _
                                                REGISTRY_VALUE_GRAFICI_TITOLO_BackGradientStyle, _
                                                value.ToString)

        End Set
    End Property

    ''' <summary>
    ''' Indica l'orientamento del testo.
    ''' </summary>
    ''' <remarks>
    ''' Valore: GraficiTitoloTextOrientation<br />
    ''' Chiave: Opzioni\Grafici\Titolo<br />
    ''' Tipo Chiave: CURRENT_USER <br />
    ''' Tipo: TextOrientation <br />
    ''' Limitazioni: Un valore diverso da nothing
    ''' </remarks>
    Public Property GraficiTitoloTextOrientation() As TextOrientation
        Get
            Dim Valoretemp As String = ""
            Dim ValoreMetodo As TextOrientation

            Valoretemp = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                                ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, _
                                                                REGISTRY_KEY_CU_GRAFICI_TITOLO, _
                                                                REGISTRY_VALUE_GRAFICI_TITOLO_TextOrientation, _
                                                                REGISTRY_VALUE_GRAFICI_TITOLO_TextOrientation_DEFAULT.ToString)
            Try

                ' Same parse rules as GraficiTitoloBackHatchStyle: case-sensitive names, numeric
                ' strings accepted, anything else falls to the default.
                ValoreMetodo = CType([Enum].Parse(GetType(TextOrientation), Valoretemp), TextOrientation)
                Return ValoreMetodo

            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_TITOLO_TextOrientation_DEFAULT
            End Try
        End Get
        Set(ByVal value As TextOrientation)

            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, _
                                                REGISTRY_KEY_CU_GRAFICI_TITOLO, _
                                                REGISTRY_VALUE_GRAFICI_TITOLO_TextOrientation, _
                                                value.ToString)

        End Set
    End Property

    ''' <summary>
    ''' Indica lo stile del testo.
    ''' </summary>
    ''' <remarks>
    ''' Valore: GraficiTitoloTextStyle<br />
    ''' Chiave: Opzioni\Grafici\Titolo<br />
    ''' Tipo Chiave: CURRENT_USER <br />
    ''' Tipo: TextStyle <br />
    ''' Limitazioni: Un valore diverso da nothing 
    ''' </remarks>
    Public Property GraficiTitoloTextStyle() As TextStyle
        Get
            Dim Valoretemp As String = ""
            Dim ValoreMetodo As TextStyle

            Valoretemp = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                                ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, _
                                                                REGISTRY_KEY_CU_GRAFICI_TITOLO, _
                                                                REGISTRY_VALUE_GRAFICI_TITOLO_TextStyle, _
                                                                REGISTRY_VALUE_GRAFICI_TITOLO_TextStyle_DEFAULT.ToString)
            Try

                ' Same parse rules as GraficiTitoloBackHatchStyle: case-sensitive names, numeric
                ' strings accepted, anything else falls to the default.
                ValoreMetodo = CType([Enum].Parse(GetType(TextStyle), Valoretemp), TextStyle)
                Return ValoreMetodo

            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_TITOLO_TextStyle_DEFAULT
            End Try
        End Get
        Set(ByVal value As TextStyle)

            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, _
                                                REGISTRY_KEY_CU_GRAFICI_TITOLO, _
                                                REGISTRY_VALUE_GRAFICI_TITOLO_TextStyle, _
                                                value.ToString)

        End Set
    End Property

    ''' <summary>
    ''' Indica il nome del tipo di carattere da utilizzare
    ''' </summary>
    ''' <remarks>
    ''' Valore: GraficiTitoloFontName<br />
    ''' Chiave: Opzioni\Grafici\Titolo<br />
    ''' Tipo Chiave: CURRENT_USER <br />
    ''' Tipo: System.String <br />
    ''' Limitazioni: Una stringa diversa da nothing (per gli spazi complessivi utilizzo di metodi ModuloChiaviRegistro.VerificaLimitazioneSTRINGZ e Default_GraficiTitoloFontName)
    ''' </remarks>
    Public Property GraficiTitoloFontName() As String
        Get
            ' This property applies no length or blank check. The remarks point to
            ' VerificaLimitazioneSTRINGZ and Default_GraficiTitoloFontName for that.
            Return ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                        ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, _
                                                        REGISTRY_KEY_CU_GRAFICI_TITOLO, _
                                                        REGISTRY_VALUE_GRAFICI_TITOLO_FontName, _
                                                        REGISTRY_VALUE_GRAFICI_TITOLO_FontName_DEFAULT)
        End Get
        Set(ByVal value As String)
            ' value is handed to the write exactly as received, Nothing included. Any check has to
            ' be done by the caller beforehand.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                    ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, _
                                                    REGISTRY_KEY_CU_GRAFICI_TITOLO, _
                                                    REGISTRY_VALUE_GRAFICI_TITOLO_FontName, _
                                                    value)
        End Set
    End Property

    ''' <summary>
    ''' Indica il dimensionamento del Font da utilizzare
    ''' </summary>
    ''' <remarks>
    ''' Valore: GraficiTitoloFontSize<br />
    ''' Chiave: Opzioni\Grafici\Titolo<br />
    ''' Tipo Chiave: CURRENT_USER <br />
    ''' Tipo: System.Byte <br />
    ''' Limitazioni: Un valore compreso tra 1 e 24.
    ''' </remarks>
    Public Property GraficiTitoloFontSize() As Object
        Get

            ' Although the property is typed Object, the getter always returns a Byte. CByte
            ' throws OverflowException for any value from the read outside 0 to 255, so MINVALUE
            ' and MAXVALUE must stay within that range.
            Return CByte(ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, _
                                        ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, _
                                        REGISTRY_KEY_CU_GRAFICI_TITOLO, _
                                        REGISTRY_VALUE_GRAFICI_TITOLO_FontSize, _
                                        REGISTRY_VALUE_GRAFICI_TITOLO_FontSize_DEFAULT, _
                                        REGISTRY_VALUE_GRAFICI_TITOLO_FontSize_MINVALUE, _
                                        REGISTRY_VALUE_GRAFICI_TITOLO_FontSize_MAXVALUE))
        End Get
        Set(ByVal value As Object)
            ' CInt converts whatever Object arrives. A numeric string is parsed with the current
            ' culture, Nothing becomes 0, and fractions round to even (12.5 gives 12, 13.5 gives
            ' 14). Anything else throws InvalidCastException before the write. The write takes min
            ' and max before the value, whereas the read takes the default first.
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, _
                                        ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, _
                                        REGISTRY_KEY_CU_GRAFICI_TITOLO, _
                                        REGISTRY_VALUE_GRAFICI_TITOLO_FontSize, _
                                        REGISTRY_VALUE_GRAFICI_TITOLO_FontSize_MINVALUE, _
                                        REGISTRY_VALUE_GRAFICI_TITOLO_FontSize_MAXVALUE, CInt(value))
        End Set
    End Property

    ''' <summary>
    ''' Stabilisce il dimensionamento del font minimo applicabile dall'utente
    ''' </summary>
    Public ReadOnly Property GraficiTitoloFontSize_MinValue() As Byte
        Get
            ' Returns the same constant passed to both the read and the write, so an input control
            ' bounded by it offers the range those calls receive.
            Return REGISTRY_VALUE_GRAFICI_TITOLO_FontSize_MINVALUE
        End Get
    End Property

    ''' <summary>
    ''' Stabilisce il dimensionamento del font massimo applicabile dall'utente
    ''' </summary>
    Public ReadOnly Property GraficiTitoloFontSize_MaxValue() As Byte
        Get
            Return REGISTRY_VALUE_GRAFICI_TITOLO_FontSize_MAXVALUE
        End Get
    End Property


    ''' <summary>
    ''' Definisce e indica il tempo massimo concesso ad un server per la risposta
    ''' </summary>
    Public Property ConnectionTimeOut() As Short
        Get

            ' The getter returns Short, so any value from the read outside -32768 to 32767 throws
            ' OverflowException on conversion. MINVALUE and MAXVALUE must therefore fit in Short.
            Return ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, _
                                        REGISTRY_KEY_CU_OPZIONI, _
                                        REGISTRY_KEY_CU_OPZIONI_AVANZATE, _
                                        REGISTRY_VALUE_OPZIONI_AVANZATE_ConnectionTimeOut, _
                                        REGISTRY_VALUE_OPZIONI_AVANZATE_ConnectionTimeOut_DEFAULT, _
                                        REGISTRY_VALUE_OPZIONI_AVANZATE_ConnectionTimeOut_MINVALUE, _
                                        REGISTRY_VALUE_OPZIONI_AVANZATE_ConnectionTimeOut_MAXVALUE)
        End Get
        Set(ByVal value As Short)
            ' The same MINVALUE and MAXVALUE constants go to this write, to the read and to the
            ' _MinValue and _MaxValue properties, keeping all four in step.
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, _
                                        REGISTRY_KEY_CU_OPZIONI, _
                                        REGISTRY_KEY_CU_OPZIONI_AVANZATE, _
                                        REGISTRY_VALUE_OPZIONI_AVANZATE_ConnectionTimeOut, _
                                        REGISTRY_VALUE_OPZIONI_AVANZATE_ConnectionTimeOut_MINVALUE, _
                                        REGISTRY_VALUE_OPZIONI_AVANZATE_ConnectionTimeOut_MAXVALUE, value)
        End Set
    End Property

    ''' <summary>
    ''' Definisce il valore minimo per la proprietà ConnectionTimeOut.
    ''' </summary>
    Public ReadOnly Property ConnectionTimeOut_MinValue() As Short
        Get
            ' Returns the constant given to both the read and the write of ConnectionTimeOut.
            Return REGISTRY_VALUE_OPZIONI_AVANZATE_ConnectionTimeOut_MINVALUE
        End Get
    End Property

    ''' <summary>
    ''' Definisce il valore massimo per la proprietà ConnectionTimeOut.
    ''' </summary>
    Public ReadOnly Property ConnectionTimeOut_MaxValue() As Short
        Get
            Return REGISTRY_VALUE_OPZIONI_AVANZATE_ConnectionTimeOut_MAXVALUE
        End Get
    End Property

    ''' <summary>
    ''' Definisce e indica il sistema che imposta la lingua e le impostazioni internazionali del thread corrente. 
    ''' </summary>
    Public Property DefaultCulture() As System.Globalization.CultureInfo
        Get
            Dim Valoretemp As String = ""
            Dim ValoreMetodo As System.Globalization.CultureInfo

            ' The default culture is passed through ToString, its name, so the fallback string is
            ' one the constructor below accepts.
            Valoretemp = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                                    REGISTRY_KEY_CU_OPZIONI, _
                                                                    REGISTRY_KEY_CU_OPZIONI_AVANZATE, _
                                                                    REGISTRY_VALUE_OPZIONI_AVANZATE_DefaultCulture, _
                                                                    REGISTRY_VALUE_OPZIONI_AVANZATE_DefaultCulture_DEFAULT.ToString)

            Try

                ' The CultureInfo constructor throws CultureNotFoundException for a name it does
                ' not know, and the getter then returns the default. Each call builds a new
                ' instance from the stored name.
                ValoreMetodo = New System.Globalization.CultureInfo(Valoretemp)
                Return ValoreMetodo

            Catch ex As Exception
                Return REGISTRY_VALUE_OPZIONI_AVANZATE_DefaultCulture_DEFAULT
            End Try
        End Get
        Set(ByVal value As System.Globalization.CultureInfo)
            ' CultureInfo.ToString returns the culture name, such as "it-IT", the same form the
            ' getter's constructor accepts. Passing Nothing throws NullReferenceException here,
            ' before anything is written.
            Dim ValoreString As String = value.ToString

            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                                    REGISTRY_KEY_CU_OPZIONI, _
                                                                    REGISTRY_KEY_CU_OPZIONI_AVANZATE, _
                                                                    REGISTRY_VALUE_OPZIONI_AVANZATE_DefaultCulture, _
                                                                    ValoreString)
        End Set
    End Property

    ''' <summary>
    ''' Indica se la proprietà DefaultCulture ha un valore definito 
    ''' </summary>
    Public ReadOnly Property DefaultCultureIsDefined() As Boolean
        Get

            ' The fallback is an empty string rather than the default culture, so only a stored
            ' value counts as defined. A value made only of spaces is also treated as not defined,
            ' even though it exists.
            If ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                        REGISTRY_KEY_CU_OPZIONI, _
                                                        REGISTRY_KEY_CU_OPZIONI_AVANZATE, _
                                                        REGISTRY_VALUE_OPZIONI_AVANZATE_DefaultCulture, _
                                                        "").Trim = "" Then
                Return False
            Else
                Return True
            End If

        End Get
    End Property

    ''' <summary>
    ''' Indica il valore di default della proprietà DefaultCulture
    ''' </summary>
    Public ReadOnly Property DefaultCulture_Default() As System.Globalization.CultureInfo
        Get
            ' This is the same value the DefaultCulture getter returns when the stored name cannot
            ' be turned into a culture.
            Return REGISTRY_VALUE_OPZIONI_AVANZATE_DefaultCulture_DEFAULT
        End Get
    End Property

    ''' <summary>
    ''' Indica il formato visualizzazione stringhe Data e Ora estese
    ''' </summary>
    ''' <remarks>
    ''' Valore: FormatoDataOraLunga<br />
    ''' Chiave: Opzioni\Avanzate<br />
    ''' Tipo Chiave: CURRENT_USER <br />
    ''' Tipo: System.String <br />
    ''' Limitazioni: Una stringa diversa da nothing (per gli spazi complessivi utilizzo di metodi ModuloChiaviRegistro.VerificaLimitazioneSTRINGZ e Default_FormatoDataOraLunga)
    ''' </remarks>
    Public Property FormatoDataOraLunga() As String
        Get
            ' Every Formato property follows this pattern: its own value under the Opzioni
            ' Avanzate key, with the matching Default_ constant as fallback.
            Return ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                     REGISTRY_KEY_CU_OPZIONI, _
                                                     REGISTRY_KEY_CU_OPZIONI_AVANZATE, _
                                                     REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataOraLunga, _
                                                     REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataOraLunga_DEFAULT)
        End Get
        Set(ByVal value As String)
            ' As with the other string settings, value reaches the write unchanged. Checks belong
            ' to the caller through VerificaLimitazioneSTRINGZ.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                    REGISTRY_KEY_CU_OPZIONI, _
                                                    REGISTRY_KEY_CU_OPZIONI_AVANZATE, _
                                                    REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataOraLunga, _
                                                    value)
        End Set
    End Property


    ''' <summary>
    ''' Indica il formato visualizzazione Default FormatoDataOraLunga di default
    ''' </summary>
    Public ReadOnly Property Default_FormatoDataOraLunga() As String
        Get
            ' Returns the same constant the getter passes as fallback, so callers can restore the
            ' setting to it.
            Return REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataOraLunga_DEFAULT
        End Get
    End Property

    ''' <summary>
    ''' Indica il formato visualizzazione stringhe Data e Ora brevi
    ''' </summary>
    ''' <remarks>
    ''' Valore: FormatoDataOraBreve<br />
    ''' Chiave: Opzioni\Avanzate<br />
    ''' Tipo Chiave: CURRENT_USER <br />
    ''' Tipo: System.String <br />
    ''' Limitazioni: Una stringa diversa da nothing (per gli spazi complessivi utilizzo di metodi ModuloChiaviRegistro.VerificaLimitazioneSTRINGZ e Default_FormatoDataOraBreve)
    ''' </remarks>
    Public Property FormatoDataOraBreve() As String
        Get
            Return ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                     REGISTRY_KEY_CU_OPZIONI, _
                                                     REGISTRY_KEY_CU_OPZIONI_AVANZATE, _
                                                     REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataOraBreve, _
                                                     REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataOraBreve_DEFAULT)
        End Get
        Set(ByVal value As String)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                    REGISTRY_KEY_CU_OPZIONI, _
                                                    REGISTRY_KEY_CU_OPZIONI_AVANZATE, _
                                                    REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataOraBreve, _
                                                    value)
        End Set
    End Property


    ''' <summary>
    ''' Indica il formato visualizzazione Default FormatoDataOraBreve di default
    ''' </summary>
    Public ReadOnly Property Default_FormatoDataOraBreve() As String
        Get
            ' Returns the same constant the FormatoDataOraBreve getter passes as fallback.
            Return REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataOraBreve_DEFAULT
        End Get
    End Property

    ''' <summary>
    ''' Indica il formato visualizzazione Default FormatoDataLunga di default
    ''' </summary>
    ''' <remarks>
    ''' Valore: FormatoDataLunga<br />
    ''' Chiave: Opzioni\Avanzate<br />
    ''' Tipo Chiave: CURRENT_USER <br />
    ''' Tipo: System.String <br />
    ''' Limitazioni: Una stringa diversa da nothing (per gli spazi complessivi utilizzo di metodi ModuloChiaviRegistro.VerificaLimitazioneSTRINGZ e Default_FormatoDataLunga)
    ''' </remarks>
    Public Property FormatoDataLunga() As String
        Get
            Return ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                     REGISTRY_KEY_CU_OPZIONI, _
                                                     REGISTRY_KEY_CU_OPZIONI_AVANZATE, _
                                                     REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataLunga, _
                                                     REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataLunga_DEFAULT)
        End Get
        Set(ByVal value As String)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                    REGISTRY_KEY_CU_OPZIONI, _
                                                    REGISTRY_KEY_CU_OPZIONI_AVANZATE, _
                                                    REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataLunga, _
                                                    value)
        End Set
    End Property


    ''' <summary>
    ''' Indica il formato visualizzazione Default della propriet FormatoDataLunga di default
    ''' </summary>
    Public ReadOnly Property Default_FormatoDataLunga() As String
        Get
            ' Returns the same constant the FormatoDataLunga getter passes as fallback.
            Return REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataLunga_DEFAULT
        End Get
    End Property

    ''' <summary>
    ''' Indica il formato visualizzazione stringhe Data brevi
    ''' </summary>
    ''' <remarks>
    ''' Valore: FormatoDataBreve<br />
    ''' Chiave: Opzioni\Avanzate<br />
    ''' Tipo Chiave: CURRENT_USER <br />
    ''' Tipo: System.String <br />
    ''' Limitazioni: Una stringa diversa da nothing (per gli spazi complessivi utilizzo di metodi ModuloChiaviRegistro.VerificaLimitazioneSTRINGZ e Default_FormatoDataBreve)
    ''' </remarks>
    Public Property FormatoDataBreve() As String
        Get
            Return ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                     REGISTRY_KEY_CU_OPZIONI, _
                                                     REGISTRY_KEY_CU_OPZIONI_AVANZATE, _
                                                     REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataBreve, _
                                                     REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataBreve_DEFAULT)
        End Get
        Set(ByVal value As String)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                    REGISTRY_KEY_CU_OPZIONI, _
                                                    REGISTRY_KEY_CU_OPZIONI_AVANZATE, _
                                                    REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataBreve, _
                                                    value)
        End Set
    End Property


    ''' <summary>
    ''' Indica il formato visualizzazione Default FormatoDataBreve di default
    ''' </summary>
    Public ReadOnly Property Default_FormatoDataBreve() As String
        Get
            ' Returns the same constant the FormatoDataBreve getter passes as fallback.
            Return REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoDataBreve_DEFAULT
        End Get
    End Property

    ''' <summary>
    ''' Indica il formato visualizzazione Default della proprietà FormatoOrarioLungo di default
    ''' </summary>
    ''' <remarks>
    ''' Valore: FormatoOrarioLungo<br />
    ''' Chiave: Opzioni\Avanzate<br />
    ''' Tipo Chiave: CURRENT_USER <br />
    ''' Tipo: System.String <br />
    ''' Limitazioni: Una stringa diversa da nothing (per gli spazi complessivi utilizzo di metodi ModuloChiaviRegistro.VerificaLimitazioneSTRINGZ e Default_FormatoOrarioLungo)
    ''' </remarks>
    Public Property FormatoOrarioLungo() As String
        Get
            Return ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                     REGISTRY_KEY_CU_OPZIONI, _
                                                     REGISTRY_KEY_CU_OPZIONI_AVANZATE, _
                                                     REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoOrarioLungo, _
                                                     REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoOrarioLungo_DEFAULT)
        End Get
        Set(ByVal value As String)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                    REGISTRY_KEY_CU_OPZIONI, _
                                                    REGISTRY_KEY_CU_OPZIONI_AVANZATE, _
                                                    REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoOrarioLungo, _
                                                    value)
        End Set
    End Property

    ''' <summary>
    ''' Indica il formato visualizzazione Default FormatoOrarioLungo di default
    ''' </summary>
    Public ReadOnly Property Default_FormatoOrarioLungo() As String
        Get
            ' Returns the same constant the FormatoOrarioLungo getter passes as fallback.
            Return REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoOrarioLungo_DEFAULT
        End Get
    End Property

    ''' <summary>
    ''' Indica il formato visualizzazione Default FormatoOrarioBreve di default
    ''' </summary>
    ''' <remarks>
    ''' Valore: FormatoOrarioBreve<br />
    ''' Chiave: Opzioni\Avanzate<br />
    ''' Tipo Chiave: CURRENT_USER <br />
    ''' Tipo: System.String <br />
    ''' Limitazioni: Una stringa diversa da nothing (per gli spazi complessivi utilizzo di metodi ModuloChiaviRegistro.VerificaLimitazioneSTRINGZ e Default_FormatoOrarioBreve)
    ''' </remarks>
    Public Property FormatoOrarioBreve() As String
        Get
            Return ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                     REGISTRY_KEY_CU_OPZIONI, _
                                                     REGISTRY_KEY_CU_OPZIONI_AVANZATE, _
                                                     REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoOrarioBreve, _
                                                     REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoOrarioBreve_DEFAULT)
        End Get
        Set(ByVal value As String)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                    REGISTRY_KEY_CU_OPZIONI, _
                                                    REGISTRY_KEY_CU_OPZIONI_AVANZATE, _
                                                    REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoOrarioBreve, _
                                                    value)
        End Set
    End Property


    ''' <summary>
    ''' Indica il formato visualizzazione Default FormatoOrarioBreve di default
    ''' </summary>
    Public ReadOnly Property Default_FormatoOrarioBreve() As String
        Get
            ' Returns the same constant the FormatoOrarioBreve getter passes as fallback.
            Return REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoOrarioBreve_DEFAULT
        End Get
    End Property

    ''' <summary>
    ''' Indica il formato visualizzazione Default FormatoIntervalloLungo di default
    ''' </summary>
    ''' <remarks>
    ''' Valore: FormatoIntervalloLungo<br />
    ''' Chiave: Opzioni\Avanzate<br />
    ''' Tipo Chiave: CURRENT_USER <br />
    ''' Tipo: System.String <br />
    ''' Limitazioni: Una stringa diversa da nothing (per gli spazi complessivi utilizzo di metodi ModuloChiaviRegistro.VerificaLimitazioneSTRINGZ e Default_FormatoIntervalloLungo)
    ''' </remarks>
    Public Property FormatoIntervalloLungo() As String
        Get
            Return ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                     REGISTRY_KEY_CU_OPZIONI, _
                                                     REGISTRY_KEY_CU_OPZIONI_AVANZATE, _
                                                     REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoIntervalloLungo, _
                                                     REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoIntervalloLungo_DEFAULT)
        End Get
        Set(ByVal value As String)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                    REGISTRY_KEY_CU_OPZIONI, _
                                                    REGISTRY_KEY_CU_OPZIONI_AVANZATE, _
                                                    REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoIntervalloLungo, _
                                                    value)
        End Set
    End Property

    ''' <summary>
    ''' Indica il formato visualizzazione Default FormatoIntervalloLungo di default
    ''' </summary>
    Public ReadOnly Property Default_FormatoIntervalloLungo() As String
        Get
            ' Returns the same constant the FormatoIntervalloLungo getter passes as fallback.
            Return REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoIntervalloLungo_DEFAULT
        End Get
    End Property


    ''' <summary>
    ''' Indica il formato visualizzazione Default FormatoIntervalloBreve di default
    ''' </summary>
    ''' <remarks>
    ''' Valore: FormatoIntervalloBreve<br />
    ''' Chiave: Opzioni\Avanzate<br />
    ''' Tipo Chiave: CURRENT_USER <br />
    ''' Tipo: System.String <br />
    ''' Limitazioni: Una stringa diversa da nothing (per gli spazi complessivi utilizzo di metodi ModuloChiaviRegistro.VerificaLimitazioneSTRINGZ e Default_FormatoIntervalloBreve))
    ''' </remarks>
    Public Property FormatoIntervalloBreve() As String
        Get
            Return ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                     REGISTRY_KEY_CU_OPZIONI, _
                                                     REGISTRY_KEY_CU_OPZIONI_AVANZATE, _
                                                     REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoIntervalloBreve, _
                                                     REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoIntervalloBreve_DEFAULT)
        End Get
        Set(ByVal value As String)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                    REGISTRY_KEY_CU_OPZIONI, _
                                                    REGISTRY_KEY_CU_OPZIONI_AVANZATE, _
                                                    REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoIntervalloBreve, _
                                                    value)
        End Set
    End Property

    ''' <summary>
    ''' Indica il formato visualizzazione Default FormatoIntervalloBreve di default
    ''' </summary>
    Public ReadOnly Property Default_FormatoIntervalloBreve() As String
        Get
            ' Returns the same constant the FormatoIntervalloBreve getter passes as fallback.
            Return REGISTRY_VALUE_OPZIONI_AVANZATE_FormatoIntervalloBreve_DEFAULT
        End Get
    End Property


    ''' <summary>
    ''' Restituisce una stringa con la rappresentazione dell'intervallo di tempo ricevuto in formato globalizzato.
    ''' </summary>
    ''' <param name="Intervallo">Valore in TimeSpan che rappresenta il tempo di cui visualizzare la descrizione</param>
    ''' <returns>Una stringa rappresentante il valore dell'intervallo ricevuto in formato visualizzabile</returns>
    Public Function StringaIntervalloTempoGlobalizzato(ByVal Intervallo As System.TimeSpan) As String
        ' The text is built only from Days, Hours, Minutes and Seconds, so milliseconds are
        ' dropped. 500 ms, TimeSpan.Zero and any negative interval (whose parts are all zero or
        ' negative) all give an empty result.
        Dim Rappresentazione As String = ""

        'Giorni
        If Intervallo.Days > 0 Then
            ' Days always come first when present. The unit word is the same lower-cased resource
            ' for every count, so 1 day and 5 days use the same word.
            Rappresentazione = Intervallo.Days & " " & My.Resources.Giorni.ToLower
        End If

        'Ore
        If Rappresentazione.Trim <> "" Then
            ' >> Se è impostata una rappresentazione dei giorni. Il metodo è parzialmente rentadorzzato e può funzionare anche con rappresentazioni che non sono nella forma di giorni
            If Intervallo.Hours > 0 Then
                ' Hours take the E resource only when they close the text, that is when minutes
                ' and seconds are both zero; otherwise a comma separates them. Example: 1 day 2 h
                ' 0 min 0 s gives "1 giorni e 2 ore" in resource terms, while 1 day 2 h 3 min
                ' gives "1 giorni, 2 ore" followed by the minutes.
                If Intervallo.Minutes = 0 And Intervallo.Seconds = 0 Then
                    Rappresentazione = Rappresentazione & " " & My.Resources.E.ToLower & " " & Intervallo.Hours & " " & My.Resources.Ore.ToLower
                Else
                    Rappresentazione = Rappresentazione & ", " & Intervallo.Hours & " " & My.Resources.Ore.ToLower
                End If
            End If
        Else
            ' >> Se non è impostata una rappresentazione dei giorni
            If Intervallo.Hours > 0 Then
                ' With no days, hours open the text with no separator before them.
                Rappresentazione = Intervallo.Hours & " " & My.Resources.Ore.ToLower
            End If
        End If


        'Minuti
        If Rappresentazione.Trim <> "" Then
            ' >> Se è impostata una rappresentazione dei giorni o delle ore. Il metodo è parzialmente rentadorzzato e può funzionare anche con rappresentazioni che non sono nella forma di giorni
            If Intervallo.Minutes > 0 Then
                ' Minutes take E when seconds are zero, because they are then the last part;
                ' otherwise a comma. Example: 2 h 3 min 4 s gives Ore, Minuti and Secondi joined
                ' as "2 ore, 3 minuti e 4 secondi" with each word from the resources.
                If Intervallo.Seconds = 0 Then
                    Rappresentazione = Rappresentazione & " " & My.Resources.E.ToLower & " " & Intervallo.Minutes & " " & My.Resources.Minuti.ToLower
                Else
                    Rappresentazione = Rappresentazione & ", " & Intervallo.Minutes & " " & My.Resources.Minuti.ToLower
                End If
            End If
        Else
            ' >> Se non è impostata una rappresentazione dei giorni e delle ore
            If Intervallo.Minutes > 0 Then
                Rappresentazione = Intervallo.Minutes & " " & My.Resources.Minuti.ToLower
            End If
        End If

        'Secondi
        If Rappresentazione.Trim <> "" Then
            ' >> Se è impostata una rappresentazione dei minuti. Il metodo è parzialmente rentadorzzato e può funzionare anche con rappresentazioni che non sono nella forma di minuti
            If Intervallo.Seconds > 0 Then
                ' Seconds are always the last part, so they are always joined with E. A zero part
                ' is skipped without leaving a separator: 1 day 0 h 0 min 5 s gives "1 giorni e 5
                ' secondi".
                Rappresentazione = Rappresentazione & " " & My.Resources.E.ToLower & " " & Intervallo.Seconds & " " & My.Resources.Secondi.ToLower
            End If
        Else
            ' >> Se non è impostata una rappresentazione dei giorni, delle ore e dei minuti
            If Intervallo.Seconds > 0 Then
                ' With no larger unit, seconds open the text on their own.
                Rappresentazione = Intervallo.Seconds & " " & My.Resources.Secondi.ToLower
            End If
        End If

        ' Is empty only when days, hours, minutes and seconds are all zero or negative.
        Return Rappresentazione
    End Function


    ''' <summary>
    ''' Specifica se gli oggetti Hardware, nel rispettivo controllo ucConfiguratoreOggettiHardware, devono essere raggruppati in categorie associate al relativo TipoHardware in oggetto o meno
    ''' </summary>
    ''' <remarks>
    ''' Valore: OrdinaOggettiHardwarePerTipoProduttoreModello<br />
    ''' Chiave: Opzioni\Oggetti<br />
    ''' Tipo Chiave: CURRENT_USER <br />
    ''' Tipo: System.Boolean <br />
    ''' </remarks>
    Public Property OrdinaOggettiHardwarePerTipoProduttoreModello() As Boolean
        Get
            Return ModuloChiaviRegistro.LeggiValoreBoolean(REGISTRY_KEY_CU_OPZIONI, _
                                            REGISTRY_KEY_CU_OPZIONI_OGGETTI, _
                                            REGISTRY_VALUE_OPZIONI_OGGETTI_OrdinaOggettiHardwarePerTipoProduttoreModello, _
                                            REGISTRY_VALUE_OPZIONI_OGGETTI_OrdinaOggettiHardwarePerTipoProduttoreModello_DEFAULT)

        End Get
        Set(ByVal value As Boolean)
            ModuloChiaviRegistro.ScriviValoreBoolean(TipoChiave.CURRENT_USER, _
                                            REGISTRY_KEY_CU_OPZIONI, _
                                            REGISTRY_KEY_CU_OPZIONI_OGGETTI, _
                                            REGISTRY_VALUE_OPZIONI_OGGETTI_OrdinaOggettiHardwarePerTipoProduttoreModello, _
                                            value)
        End Set
    End Property

    ''' <summary>
    ''' Definisce il numero massimo di Oggetti creabili contemporaneamente per ogni operazione di creazione 
    ''' </summary>
    ''' <remarks>
    ''' Valore: NumeroMassimoOggettiCreabiliContemporaneamente<br />
    ''' Chiave: Opzioni\Oggetti<br />
    ''' Tipo Chiave: CURRENT_USER <br />
    ''' Tipo: System.Int32 <br />
    ''' Limitazioni: Un valore compreso tra 0 e 1000
    ''' </remarks>
    Public Property NumeroMassimoOggettiCreabiliContemporaneamente() As Integer
        Get
            ' The Integer result comes from a DWORD read bounded by the same MINVALUE and MAXVALUE
            ' the write and the _MinValue and _MaxValue properties use.
            Return ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, _
                                                REGISTRY_KEY_CU_OPZIONI, _
                                                REGISTRY_KEY_CU_OPZIONI_OGGETTI, _
                                                REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoOggettiCreabiliContemporaneamente, _
                                                REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoOggettiCreabiliContemporaneamente_DEFAULT, _
                                                REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoOggettiCreabiliContemporaneamente_MINVALUE, _
                                                REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoOggettiCreabiliContemporaneamente_MAXVALUE)
        End Get
        Set(ByVal value As Integer)
            ' The write receives the range before the value, the same argument order as every
            ' other DWORD write in this class.
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, _
                                                REGISTRY_KEY_CU_OPZIONI, _
                                                REGISTRY_KEY_CU_OPZIONI_OGGETTI, _
                                                REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoOggettiCreabiliContemporaneamente, _
                                                REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoOggettiCreabiliContemporaneamente_MINVALUE, _
                                                REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoOggettiCreabiliContemporaneamente_MAXVALUE, _
                                                value)
        End Set
    End Property

    ''' <summary>
    ''' Definisce il valore minimo per la proprietà NumeroMassimoOggettiCreabiliContemporaneamente.
    ''' </summary>
    Public ReadOnly Property NumeroMassimoOggettiCreabiliContemporaneamente_MinValue() As Short
        Get
            ' The bound is exposed as Short while the setting is Integer, so this constant must
            ' fit in -32768 to 32767.
            Return REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoOggettiCreabiliContemporaneamente_MINVALUE
        End Get
    End Property

    ''' <summary>
    ''' Definisce il valore massimo per la proprietà NumeroMassimoOggettiCreabiliContemporaneamente.
    ''' </summary>
    Public ReadOnly Property NumeroMassimoOggettiCreabiliContemporaneamente_MaxValue() As Short
        Get
            ' The bound is exposed as Short while the setting is Integer, so this constant must
            ' fit in -32768 to 32767.
            Return REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoOggettiCreabiliContemporaneamente_MAXVALUE
        End Get
    End Property


    ''' <summary>
    ''' Definisce il numero massimo di Query personalizzate da gestire
    ''' </summary>
    ''' <remarks>
    ''' Valore: NumeroMassimoQueryPersonalizzate<br />
    ''' Chiave: Opzioni\Oggetti<br />
    ''' Tipo Chiave: CURRENT_USER <br />
    ''' Tipo: System.Int32 <br />
    ''' Limitazioni: Un valore compreso tra 0 e 1000
    ''' </remarks>
    Public Property NumeroMassimoQueryPersonalizzate() As Integer
        Get
            ' Bounded by the same MINVALUE and MAXVALUE that the write and the _MinValue and
            ' _MaxValue properties use.
            Return ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, _
                                                REGISTRY_KEY_CU_OPZIONI, _
                                                REGISTRY_KEY_CU_OPZIONI_OGGETTI, _
                                                REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoQueryPersonalizzate, _
                                                REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoQueryPersonalizzate_DEFAULT, _
                                                REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoQueryPersonalizzate_MINVALUE, _
                                                REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoQueryPersonalizzate_MAXVALUE)
        End Get
        Set(ByVal value As Integer)
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, _
                                                REGISTRY_KEY_CU_OPZIONI, _
                                                REGISTRY_KEY_CU_OPZIONI_OGGETTI, _
                                                REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoQueryPersonalizzate, _
                                                REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoQueryPersonalizzate_MINVALUE, _
                                                REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoQueryPersonalizzate_MAXVALUE, _
                                                value)
        End Set
    End Property

    ''' <summary>
    ''' Definisce il valore minimo per la proprietà NumeroMassimoQueryPersonalizzate.
    ''' </summary>
    Public ReadOnly Property NumeroMassimoQueryPersonalizzate_MinValue() As Short
        Get
            ' The bound is exposed as Short while the setting is Integer, so this constant must
            ' fit in -32768 to 32767.
            Return REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoQueryPersonalizzate_MINVALUE
        End Get
    End Property

    ''' <summary>
    ''' Definisce il valore massimo per la proprietà NumeroMassimoQueryPersonalizzate.
    ''' </summary>
    Public ReadOnly Property NumeroMassimoQueryPersonalizzate_MaxValue() As Short
        Get
            ' The bound is exposed as Short while the setting is Integer, so this constant must
            ' fit in -32768 to 32767.
            Return REGISTRY_VALUE_OPZIONI_OGGETTI_NumeroMassimoQueryPersonalizzate_MAXVALUE
        End Get
    End Property


    ''' <summary>
    ''' Definisce il percorso dove sono conservati i file relativi alle query personalizzate
    ''' </summary>
    ''' <remarks>
    ''' Valore: PercorsoQueryPersonalizzate<br />
    ''' Chiave: Opzioni\Oggetti<br />
    ''' Tipo Chiave: CURRENT_USER <br />
    ''' Tipo: System.String <br />
    ''' Limitazioni: Una stringa diversa da nothing (per gli spazi complessivi utilizzo di metodi ModuloChiaviRegistro.VerificaLimitazioneSTRINGZ e PercorsoQueryPersonalizzate_Default)
    ''' </remarks>
    Public Property PercorsoQueryPersonalizzate() As String
        Get
            ' The default is passed through ToString, so the fallback is always handed over in
            ' string form.
            Return ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                        REGISTRY_KEY_CU_OPZIONI, _
                                                        REGISTRY_KEY_CU_OPZIONI_OGGETTI, _
                                                        REGISTRY_VALUE_OPZIONI_OGGETTI_PercorsoQueryPersonalizzate, _
                                                        REGISTRY_VALUE_OPZIONI_OGGETTI_PercorsoQueryPersonalizzate_DEFAULT.ToString)
        End Get
        Set(ByVal value As String)
            ' The path is stored as given. Whether the folder exists is not checked in this
            ' property.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, _
                                                    REGISTRY_KEY_CU_OPZIONI, _
                                                    REGISTRY_KEY_CU_OPZIONI_OGGETTI, _
                                                    REGISTRY_VALUE_OPZIONI_OGGETTI_PercorsoQueryPersonalizzate, _
                                                    value)
        End Set
    End Property

#End Region

End Class
