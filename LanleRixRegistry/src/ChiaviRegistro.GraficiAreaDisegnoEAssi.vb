Imports System.Windows.Forms

Partial Public Class ChiaviRegistro


    ''' <summary>
    ''' La chiave sulla quale su questo valore sono salvate tutte le impostazioni di default dei GRAFICI, nello
    ''' specifico del colore dell'ombra del QUADRATO del grafico
    ''' CURRENT_USER\REGISTRY_KEY_CU_GRAFICI\REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO\REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ShadowColor
    ''' Ogni volta che viene creata una serie, è possibile impostare in automatico anche che
    ''' colore visualizzare
    ''' </summary>


    Public Property GraficiAreaDisegnoShadowColor As Drawing.Color
        Get
            Dim valore_string As String = ""

            ' The fallback is passed as the default colour's Name, the same text the setter
            ' writes. A missing entry and a stored entry then go through the same FromName
            ' conversion below.
            valore_string = LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER,
                                              REGISTRY_KEY_CU_GRAFICI,
                                              REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO,
                                              REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ShadowColor,
                                              REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ShadowColor_DEFAULT.Name)
            ' Any exception raised while turning the stored text into a colour returns the
            ' built-in default to the chart code, so none reaches the caller.
            Try
                ' A named colour survives the round trip by name. Color.Red is written as "Red",
                ' and FromName("Red") returns Red again.
                Return ColoreDaNome(valore_string)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ShadowColor_DEFAULT
            End Try
        End Get
        Set(value As Drawing.Color)
            ' Only the colour's Name is stored, as a string value under the drawing-area subkey.
            ' The getter above reads exactly this form back.
            ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER,
                               REGISTRY_KEY_CU_GRAFICI,
                               REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO,
                               REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ShadowColor,
                               value.Name)
        End Set
    End Property

    ''' <summary>
    ''' La chiave sulla quale su questo valore sono salvate tutte le impostazioni di default dei GRAFICI, nello
    ''' specifico del tipo di linea che cicolda il QUADRATO del grafico
    ''' CURRENT_USER\REGISTRY_KEY_CU_GRAFICI\REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO\REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderDashStyle
    ''' Ogni volta che viene creata una serie, è possibile decidere che tipo di linea usare
    ''' </summary>


    Public Property GraficiAreaDisegnoBorderDashStyle As DataVisualization.Charting.ChartDashStyle
        Get

            Dim valore_string As String = ""

            ' The default is given through ToString, so it arrives as the member name, the same
            ' text Enum.Parse below takes.
            valore_string = LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER,
                                              REGISTRY_KEY_CU_GRAFICI,
                                              REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO,
                                              REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderDashStyle,
                                              REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderDashStyle_DEFAULT.ToString)
            ' Enum.Parse throws on an empty string or on a name that is not a member of
            ' ChartDashStyle. The Catch turns either case into the default border style.
            Try
                ' Enum.Parse returns Object. CInt makes it a number, and the Return converts that
                ' number back to ChartDashStyle. The parse is case-sensitive, so "Dash" succeeds
                ' where "dash" fails.
                Return CInt([Enum].Parse(GetType(DataVisualization.Charting.ChartDashStyle), valore_string))
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderDashStyle_DEFAULT
            End Try
        End Get
        Set(value As DataVisualization.Charting.ChartDashStyle)
            ' The style is stored by member name, not by number. For example, ChartDashStyle.Dash
            ' is written as "Dash", which the getter can parse back.
            ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER,
                                REGISTRY_KEY_CU_GRAFICI,
                                REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO,
                                REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderDashStyle,
                                value.ToString)
        End Set
    End Property

    ''' <summary>
    ''' La chiave sulla quale su questo valore sono salvate tutte le impostazioni di default dei GRAFICI, nello
    ''' specifico del tipo di tratteggio del fondo dell'area disegno del grafico
    ''' CURRENT_USER\REGISTRY_KEY_CU_GRAFICI\REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO\REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackHatchStyle
    ''' Ogni volta che viene creata una serie, è possibile decidere che tipo di tratteggio visualizzare
    ''' </summary>


    Public Property GraficiAreaDisegnoBackHatchStyle As DataVisualization.Charting.ChartHatchStyle
        Get
            Dim valore_string As String = ""

            ' Same scheme as the border style: the fallback is the default hatch style's member
            ' name as text.
            valore_string = LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER,
                                              REGISTRY_KEY_CU_GRAFICI,
                                              REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO,
                                              REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackHatchStyle,
                                              REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackHatchStyle_DEFAULT.ToString)
            ' A hatch name in the registry that ChartHatchStyle does not define makes Enum.Parse
            ' throw, and the Catch returns the default.
            Try
                ' The parsed Object becomes a number through CInt and is converted back to
                ' ChartHatchStyle by the Return.
                Return CInt([Enum].Parse(GetType(DataVisualization.Charting.ChartHatchStyle), valore_string))
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackHatchStyle_DEFAULT
            End Try
        End Get
        Set(value As DataVisualization.Charting.ChartHatchStyle)
            ' Written as the member name, the only form the getter's Enum.Parse is given to read
            ' back.
            ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER,
                                REGISTRY_KEY_CU_GRAFICI,
                                REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO,
                                REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackHatchStyle,
                               value.ToString)
        End Set
    End Property

    ''' <summary>
    ''' La chiave sulla quale su questo valore sono salvate tutte le impostazioni di default dei GRAFICI, nello
    ''' specifico del tipo di sfumatura del fondo dell'area disegno del grafico
    ''' CURRENT_USER\REGISTRY_KEY_CU_GRAFICI\REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO\REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackGradientStyle
    ''' Ogni volta che viene creata una serie, è possibile decidere che tipo di sfumatura visualizzare
    ''' </summary>


    Public Property GraficiAreaDisegnoBackGradientStyle As DataVisualization.Charting.GradientStyle
        Get
            Dim valore_string As String = ""

            ' The default gradient style is passed as its member name, so the missing-entry case
            ' is parsed the same way as a stored one.
            valore_string = LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER,
                                              REGISTRY_KEY_CU_GRAFICI,
                                              REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO,
                                              REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackGradientStyle,
                                              REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackGradientStyle_DEFAULT.ToString)
            ' Enum.Parse fails on text that names no GradientStyle member, and that failure yields
            ' the default gradient.
            Try
                ' CInt turns the parsed Object into its number, and the Return converts it back to
                ' GradientStyle.
                Return CInt([Enum].Parse(GetType(DataVisualization.Charting.GradientStyle), valore_string))
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackGradientStyle_DEFAULT
            End Try
        End Get
        Set(value As DataVisualization.Charting.GradientStyle)
            ' The gradient style is stored by name. GradientStyle.None, for example, is written as
            ' "None".
            ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER,
                               REGISTRY_KEY_CU_GRAFICI,
                               REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO,
                               REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackGradientStyle,
                               value.ToString)
        End Set
    End Property

    ''' <summary>
    ''' La chiave sulla quale su questo valore sono salvate tutte le impostazioni di default dei GRAFICI, nello
    ''' specifico se mostrare o meno il nome della COLONNA/RIGA che rappresenta i valori degli assi
    ''' CURRENT_USER\REGISTRY_KEY_CU_GRAFICI\REGISTRY_KEY_CU_GRAFICI_ASSE_X\REGISTRY_VALUE_GRAFICI_ASSE_X_MostraTitolo
    ''' </summary>

    Public Property GraficiAsseXMostraTitolo As Boolean
        Get
            ' This read passes no TipoChiave, while the setter names CURRENT_USER explicitly. Both
            ' must resolve to the same key, or a value set here is not the one read back.
            Return LeggiValoreBoolean(REGISTRY_KEY_CU_GRAFICI,
                                      REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                                      REGISTRY_VALUE_GRAFICI_ASSE_X_MostraTitolo,
                                      REGISTRY_VALUE_GRAFICI_ASSE_X_MostraTitolo_DEFAULT)
        End Get
        Set(value As Boolean)
            ' The flag is written under the X-axis subkey, next to the axis grid and font values.
            ScriviValoreBoolean(TipoChiave.CURRENT_USER,
                                REGISTRY_KEY_CU_GRAFICI,
                                REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                                REGISTRY_VALUE_GRAFICI_ASSE_X_MostraTitolo,
                                value)
        End Set
    End Property

    ''' <summary>
    ''' La chiave sulla quale su questo valore sono salvate tutte le impostazioni di default dei GRAFICI, nello
    ''' specifico se mostrare o meno le linee della griglia principale sull'ASSE X (valore facoltativo)
    ''' CURRENT_USER\REGISTRY_KEY_CU_GRAFICI\REGISTRY_KEY_CU_GRAFICI_ASSE_X\REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridEnabled
    ''' Ogni volta che viene definito un asse X, è possibile impostare una griglia principale
    ''' </summary>

    Public Property GraficiAsseXMajorGridEnabled As Boolean
        Get
            ' This read passes no TipoChiave, unlike the setter. The default applies when nothing
            ' is stored.
            Return LeggiValoreBoolean(REGISTRY_KEY_CU_GRAFICI,
                                      REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                                      REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridEnabled,
                                      REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridEnabled_DEFAULT)
        End Get
        Set(value As Boolean)
            ' The major grid flag for the X axis is written to the current user's key.
            ScriviValoreBoolean(TipoChiave.CURRENT_USER,
                                REGISTRY_KEY_CU_GRAFICI,
                                REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                                REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridEnabled,
                                value)
        End Set
    End Property

    ''' <summary>
    ''' La chiave sulla quale su questo valore sono salvate tutte le impostazioni di default dei GRAFICI, nello
    ''' specifico lo spessore delle linee della griglia principale sull'ASSE X (valore facoltativo)
    ''' CURRENT_USER\REGISTRY_KEY_CU_GRAFICI\REGISTRY_KEY_CU_GRAFICI_ASSE_X\REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineWidth
    ''' Ogni volta che viene definito un asse X, è possibile impostare lo spessore delle linee della griglia principale
    ''' </summary>

    Public Property GraficiAsseXMajorGridLineWidth As Short
        Get
            ' The last two arguments are the accepted range for the width. The getter and setter
            ' pass the same MINVALUE/MAXVALUE pair, so read and write use the same limits. The
            ' result is returned as Short, so that range must fit within Short.
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER,
                                    REGISTRY_KEY_CU_GRAFICI,
                                    REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                                    REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineWidth,
                                    REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineWidth_DEFAULT,
                                    REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineWidth_MINVALUE,
                                    REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineWidth_MAXVALUE)
        End Get
        Set(value As Short)
            ' The argument order differs from LeggiValoreDWORD: there is no default, and the range
            ' comes before the value.
            ScriviValoreDWORD(TipoChiave.CURRENT_USER,
                              REGISTRY_KEY_CU_GRAFICI,
                              REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                              REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineWidth,
                              REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineWidth_MINVALUE,
                              REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineWidth_MAXVALUE,
                              value)
        End Set
    End Property

    ''' <summary>
    ''' Exposes the lower bound the accessors use, so a caller can limit its input to the same
    ''' range.
    ''' </summary>
    ReadOnly Property GraficiAsseXMajorGridLineWidth_MinValue As Short
        Get
            Return REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineWidth_MINVALUE
        End Get

    End Property
    ''' <summary>
    ''' The upper bound, the same constant passed to both the read and the write of the width.
    ''' </summary>
    ReadOnly Property GraficiAsseXMajorGridLineWidth_MaxValue As Short
        Get
            Return REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineWidth_MAXVALUE
        End Get

    End Property

    ''' <summary>
    ''' La chiave sulla quale su questo valore sono salvate tutte le impostazioni di default dei GRAFICI, nello
    ''' specifico se mostrare o meno le linee della griglia secondaria sull'ASSE X (valore facoltativo)
    ''' CURRENT_USER\REGISTRY_KEY_CU_GRAFICI\REGISTRY_KEY_CU_GRAFICI_ASSE_X\REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridEnabled
    ''' Ogni volta che viene definito un asse X, è possibile impostare una griglia secondaria
    ''' </summary>

    Public Property GraficiAsseXMinorGridEnabled As Boolean
        Get
            ' As with the other flags, this read passes no TipoChiave while the setter passes
            ' CURRENT_USER.
            Return LeggiValoreBoolean(REGISTRY_KEY_CU_GRAFICI,
                                      REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                                      REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridEnabled,
                                      REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridEnabled_DEFAULT)
        End Get
        Set(value As Boolean)
            ' The minor grid flag is kept apart from the major one, so each grid can be switched
            ' on alone.
            ScriviValoreBoolean(TipoChiave.CURRENT_USER,
                                REGISTRY_KEY_CU_GRAFICI,
                                REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                                REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridEnabled,
                                value)
        End Set
    End Property

    ''' <summary>
    ''' La chiave sulla quale su questo valore sono salvate tutte le impostazioni di default dei GRAFICI, nello
    ''' specifico lo spessore delle linee della griglia secondaria sull'ASSE X (valore facoltativo)
    ''' CURRENT_USER\REGISTRY_KEY_CU_GRAFICI\REGISTRY_KEY_CU_GRAFICI_ASSE_X\REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineWidth
    ''' Ogni volta che viene definito un asse X, è possibile impostare lo spessore delle linee della griglia secondaria
    ''' </summary>

    Public Property GraficiAsseXMinorGridLineWidth As Short
        Get
            ' Uses the minor grid's own default and range, which are separate from the major grid
            ' constants.
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER,
                                    REGISTRY_KEY_CU_GRAFICI,
                                    REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                                    REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineWidth,
                                    REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineWidth_DEFAULT,
                                    REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineWidth_MINVALUE,
                                    REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineWidth_MAXVALUE)
        End Get
        Set(value As Short)
            ' The range comes before the value here, and no default is passed.
            ScriviValoreDWORD(TipoChiave.CURRENT_USER,
                              REGISTRY_KEY_CU_GRAFICI,
                              REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                              REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineWidth,
                              REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineWidth_MINVALUE,
                              REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineWidth_MAXVALUE,
                              value)
        End Set
    End Property

    ''' <summary>
    ''' The lower bound of the minor grid width, the same constant the accessors pass.
    ''' </summary>
    ReadOnly Property GraficiAsseXMinorGridLineWidth_MinValue As Short
        Get
            Return REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineWidth_MINVALUE
        End Get

    End Property
    ''' <summary>
    ''' The upper bound of the minor grid width, the same constant the accessors pass.
    ''' </summary>
    ReadOnly Property GraficiAsseXMinorGridLineWidth_MaxValue As Short
        Get
            Return REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineWidth_MAXVALUE
        End Get

    End Property


    ''' <summary>
    ''' La chiave sulla quale su questo valore sono salvate tutte le impostazioni di default dei GRAFICI, nello
    ''' specifico il colore del titolo sull'ASSE x
    ''' CURRENT_USER\REGISTRY_KEY_CU_GRAFICI\REGISTRY_KEY_CU_GRAFICI_asse_X\REGISTRY_VALUE_GRAFICI_ASSE_X_FontTitoloColor
    ''' </summary>
    Public Property GraficiAsseXFontTitoloColor As Drawing.Color
        Get
            ' The title colour is held as text in the registry and converted here.
            Dim valore_string As String = ""

            ' The fallback is the default colour's Name, so it goes through FromName like a stored
            ' value does.
            valore_string = LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER,
                                              REGISTRY_KEY_CU_GRAFICI,
                                              REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                                              REGISTRY_VALUE_GRAFICI_ASSE_X_FontTitoloColor,
                                              REGISTRY_VALUE_GRAFICI_ASSE_X_FontTitoloColor_DEFAULT.Name)
            ' A failure while converting the text returns the default title colour instead of an
            ' exception.
            Try
                Return ColoreDaNome(valore_string)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_ASSE_X_FontTitoloColor_DEFAULT
            End Try
        End Get
        Set(value As Drawing.Color)
            ' Stores value.Name, the form the getter reads.
            ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER,
                               REGISTRY_KEY_CU_GRAFICI,
                               REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                               REGISTRY_VALUE_GRAFICI_ASSE_X_FontTitoloColor,
                               value.Name)
        End Set
    End Property

    ''' <summary>
    ''' La chiave sulla quale su questo valore sono salvate tutte le impostazioni di default dei GRAFICI, nello
    ''' specifico il colore della linee della griglia principale sull'ASSE X (valore facoltativo)
    ''' CURRENT_USER\REGISTRY_KEY_CU_GRAFICI\REGISTRY_KEY_CU_GRAFICI_ASSE_X\REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineColor
    ''' Ogni volta che viene definito un asse X, è possibile impostare il colore delle linee della griglia principale
    ''' </summary>

    Public Property GraficiAsseXMajorGridLineColor As Drawing.Color
        Get
            Dim valore_string As String = ""

            ' The major grid line colour of the X axis is read by name, with the default's name as
            ' the fallback.
            valore_string = LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER,
                                              REGISTRY_KEY_CU_GRAFICI,
                                              REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                                              REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineColor,
                                              REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineColor_DEFAULT.Name)
            ' An exception from the conversion gives the default major grid colour.
            Try
                Return ColoreDaNome(valore_string)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineColor_DEFAULT
            End Try
        End Get
        Set(value As Drawing.Color)
            ' Only the Name of the colour is persisted, not its ARGB components.
            ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER,
                               REGISTRY_KEY_CU_GRAFICI,
                               REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                               REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineColor,
                               value.Name)
        End Set
    End Property

    ''' <summary>
    ''' La chiave sulla quale su questo valore sono salvate tutte le impostazioni di default dei GRAFICI, nello
    ''' specifico il colore della linee della griglia secondaria sull'ASSE X (valore facoltativo)
    ''' CURRENT_USER\REGISTRY_KEY_CU_GRAFICI\REGISTRY_KEY_CU_GRAFICI_ASSE_X\REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineColor
    ''' Ogni volta che viene definito un asse X, è possibile impostare il colore delle linee della griglia secondaria
    ''' </summary>

    Public Property GraficiAsseXMinorGridLineColor As Drawing.Color
        Get
            Dim valore_string As String = ""

            ' Uses its own default, separate from the major grid's colour.
            valore_string = LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER,
                                              REGISTRY_KEY_CU_GRAFICI,
                                              REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                                              REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineColor,
                                              REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineColor_DEFAULT.Name)
            ' Any exception while converting returns the minor grid default.
            Try
                Return ColoreDaNome(valore_string)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineColor_DEFAULT
            End Try
        End Get
        Set(value As Drawing.Color)
            ' Written as the colour's Name, matching the FromName read in the getter.
            ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER,
                               REGISTRY_KEY_CU_GRAFICI,
                               REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                               REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineColor,
                               value.Name)
        End Set
    End Property

    ''' <summary>
    ''' La chiave sulla quale su questo valore sono salvate tutte le impostazioni di default dei GRAFICI, nello
    ''' specifico il tipo di linea della griglia principale dell'ASSE X
    ''' CURRENT_USER\REGISTRY_KEY_CU_GRAFICI\REGISTRY_KEY_CU_GRAFICI_ASSE_X\REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineDashStyle
    ''' Ogni volta che viene creata un asso X, è possibile decidere che tipo di linea usare per la griglia principale
    ''' </summary>


    Public Property GraficiAsseXMajorGridLineDashStyle As DataVisualization.Charting.ChartDashStyle
        Get
            Dim valore_string As String = ""

            ' The fallback is the default dash style's member name, parsed below like a stored
            ' entry.
            valore_string = LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER,
                                              REGISTRY_KEY_CU_GRAFICI,
                                              REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                                              REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineDashStyle,
                                              REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineDashStyle_DEFAULT.ToString)
            ' An empty or unknown style name makes Enum.Parse throw, and the default major grid
            ' style is returned.
            Try
                ' Parsing is case-sensitive, and CInt followed by the implicit conversion gives
                ' back a ChartDashStyle.
                Return CInt([Enum].Parse(GetType(DataVisualization.Charting.ChartDashStyle), valore_string))
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineDashStyle_DEFAULT
            End Try
        End Get
        Set(value As DataVisualization.Charting.ChartDashStyle)
            ' Stored as the member name from ToString, for example "Dot" for ChartDashStyle.Dot.
            ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER,
                                REGISTRY_KEY_CU_GRAFICI,
                                REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                                REGISTRY_VALUE_GRAFICI_ASSE_X_MajorGridLineDashStyle,
                                value.ToString)
        End Set
    End Property

    ''' <summary>
    ''' La chiave sulla quale su questo valore sono salvate tutte le impostazioni di default dei GRAFICI, nello
    ''' specifico il tipo di linea della griglia secondaria dell'ASSE X
    ''' CURRENT_USER\REGISTRY_KEY_CU_GRAFICI\REGISTRY_KEY_CU_GRAFICI_ASSE_X\REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineDashStyle
    ''' Ogni volta che viene creata un asso X, è possibile decidere che tipo di linea usare per la griglia secondaria
    ''' </summary>


    Public Property GraficiAsseXMinorGridLineDashStyle As DataVisualization.Charting.ChartDashStyle
        Get
            Dim valore_string As String = ""

            ' Same reading scheme as the major grid style, with the minor grid's own default.
            valore_string = LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER,
                                              REGISTRY_KEY_CU_GRAFICI,
                                              REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                                              REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineDashStyle,
                                              REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineDashStyle_DEFAULT.ToString)
            ' A name that ChartDashStyle does not define falls back to the minor grid default.
            Try
                ' CInt turns the parsed Object into a number, which the Return converts back to
                ' ChartDashStyle.
                Return CInt([Enum].Parse(GetType(DataVisualization.Charting.ChartDashStyle), valore_string))
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineDashStyle_DEFAULT
            End Try
        End Get
        Set(value As DataVisualization.Charting.ChartDashStyle)
            ' The member name is written, so the entry stays readable by the Enum.Parse in the
            ' getter.
            ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER,
                                REGISTRY_KEY_CU_GRAFICI,
                                REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                                REGISTRY_VALUE_GRAFICI_ASSE_X_MinorGridLineDashStyle,
                                value.ToString)
        End Set
    End Property

    ''' <summary>
    ''' La chiave sulla quale su questo valore sono salvate tutte le impostazioni di default dei GRAFICI, nello
    ''' specifico il tipo di font che deve essere utilizzato per rappresentare i valori diagrammati sull'ASSE X
    ''' CURRENT_USER\REGISTRY_KEY_CU_GRAFICI\REGISTRY_KEY_CU_GRAFICI_asse_X\REGISTRY_VALUE_GRAFICI_ASSE_X_FontName
    ''' Ogni volta che deve essere utilizzato un LABEL per rappresentare i valori diagrammati 
    ''' sull' ASSE X viene usato questo font
    ''' </summary>


    Public Property GraficiAsseXFontName As String
        Get
            ' The font name is returned as stored, with no check that a font of that name is
            ' installed.
            Return LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER,
                                      REGISTRY_KEY_CU_GRAFICI,
                                      REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                                      REGISTRY_VALUE_GRAFICI_ASSE_X_FontName,
                                      REGISTRY_VALUE_GRAFICI_ASSE_X_FontName_DEFAULT)
        End Get
        Set(value As String)
            ' Written unchanged; nothing here checks the name before it is stored.
            ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER,
                                REGISTRY_KEY_CU_GRAFICI,
                                REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                                REGISTRY_VALUE_GRAFICI_ASSE_X_FontName,
                                value)
        End Set
    End Property

    ''' <summary>
    ''' La chiave sulla quale su questo valore sono salvate tutte le impostazioni di default dei GRAFICI, nello
    ''' specifico la dimensione del font che deve essere utilizzato per rappresentare i 
    ''' valori diagrammati sull'ASSE X
    ''' CURRENT_USER\REGISTRY_KEY_CU_GRAFICI\REGISTRY_KEY_CU_GRAFICI_asse_X\REGISTRY_VALUE_GRAFICI_ASSE_X_FontSize
    ''' Ogni volta che deve essere utilizzato un LABEL per rappresentare i valori 
    ''' diagrammati sull'ASSE X viene utilizzata questa dimensione
    ''' </summary>


    Public Property GraficiAsseXFontSize
        Get
            ' The property has no As clause, so it is Object, and the getter hands back a boxed
            ' Byte. CByte throws OverflowException outside 0 to 255, so MINVALUE and MAXVALUE must
            ' stay within that range.
            Return CByte(LeggiValoreDWORD(TipoChiave.CURRENT_USER,
                                      REGISTRY_KEY_CU_GRAFICI,
                                      REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                                      REGISTRY_VALUE_GRAFICI_ASSE_X_FontSize,
                                      REGISTRY_VALUE_GRAFICI_ASSE_X_FontSize_DEFAULT,
                                      REGISTRY_VALUE_GRAFICI_ASSE_X_FontSize_MINVALUE,
                                      REGISTRY_VALUE_GRAFICI_ASSE_X_FontSize_MAXVALUE))
        End Get
        Set(value)
            ' value is Object here. CInt converts a number or a numeric string and throws
            ' InvalidCastException for anything else. That exception is raised before
            ' ScriviValoreDWORD is called, so nothing is written.
            ScriviValoreDWORD(TipoChiave.CURRENT_USER,
                                REGISTRY_KEY_CU_GRAFICI,
                                REGISTRY_KEY_CU_GRAFICI_ASSE_X,
                                REGISTRY_VALUE_GRAFICI_ASSE_X_FontSize,
                               REGISTRY_VALUE_GRAFICI_ASSE_X_FontSize_MINVALUE,
                               REGISTRY_VALUE_GRAFICI_ASSE_X_FontSize_MAXVALUE,
                               CInt(value))
        End Set
    End Property

    ''' <summary>
    ''' Typed Byte, matching the CByte conversion in the getter.
    ''' </summary>
    ReadOnly Property GraficiAsseXFontSize_MinValue As Byte
        Get
            Return REGISTRY_VALUE_GRAFICI_ASSE_X_FontSize_MINVALUE
        End Get

    End Property
    ''' <summary>
    ''' The upper bound, also Byte, so the size read back always fits the getter's CByte.
    ''' </summary>
    ReadOnly Property GraficiAsseXFontSize_MaxValue As Byte
        Get
            Return REGISTRY_VALUE_GRAFICI_ASSE_X_FontSize_MAXVALUE
        End Get

    End Property


    ''' <summary>
    ''' La chiave sulla quale su questo valore sono salvate tutte le impostazioni di default dei GRAFICI, nello
    ''' specifico se mostrare o meno il nome del dato rappresentato sull'ASSE Y 
    ''' CURRENT_USER\REGISTRY_KEY_CU_GRAFICI\REGISTRY_KEY_CU_GRAFICI_ASSE_Y\REGISTRY_VALUE_GRAFICI_ASSE_Y_MostraTitolo
    ''' </summary>

    Public Property GraficiAsseYMostraTitolo As Boolean
        Get
            ' This read passes no TipoChiave, while the setter passes CURRENT_USER. Both must
            ' reach the same key for the Y-axis title flag to persist.
            Return LeggiValoreBoolean(REGISTRY_KEY_CU_GRAFICI,
                                      REGISTRY_KEY_CU_GRAFICI_ASSE_Y,
                                      REGISTRY_VALUE_GRAFICI_ASSE_Y_MostraTitolo,
                                      REGISTRY_VALUE_GRAFICI_ASSE_Y_MostraTitolo_DEFAULT)
        End Get
        Set(value As Boolean)
            ' The flag is written under the Y-axis subkey, separate from the X-axis setting of the
            ' same name.
            ScriviValoreBoolean(TipoChiave.CURRENT_USER,
                                REGISTRY_KEY_CU_GRAFICI,
                                REGISTRY_KEY_CU_GRAFICI_ASSE_Y,
                                REGISTRY_VALUE_GRAFICI_ASSE_Y_MostraTitolo,
                                value)
        End Set
    End Property

    ''' <summary>
    ''' La chiave sulla quale su questo valore sono salvate tutte le impostazioni di default dei GRAFICI, nello
    ''' specifico se mostrare o meno le linee della griglia principale sull'ASSE Y (valore facoltativo)
    ''' CURRENT_USER\REGISTRY_KEY_CU_GRAFICI\REGISTRY_KEY_CU_GRAFICI_ASSE_Y\REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridEnabled
    ''' Ogni volta che viene definito un asse Y, è possibile impostare una griglia principale
    ''' </summary>

    Public Property GraficiAsseYMajorGridEnabled As Boolean
        Get
            ' The Y axis has its own default for the major grid, independent of the X axis.
            Return LeggiValoreBoolean(REGISTRY_KEY_CU_GRAFICI,
                                      REGISTRY_KEY_CU_GRAFICI_ASSE_Y,
                                      REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridEnabled,
                                      REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridEnabled_DEFAULT)
        End Get
        Set(value As Boolean)
            ' The major grid flag of the Y axis is written to the current user's key.
            ScriviValoreBoolean(TipoChiave.CURRENT_USER,
                                REGISTRY_KEY_CU_GRAFICI,
                                REGISTRY_KEY_CU_GRAFICI_ASSE_Y,
                                REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridEnabled,
                                value)
        End Set
    End Property

    ''' <summary>
    ''' La chiave sulla quale su questo valore sono salvate tutte le impostazioni di default dei GRAFICI, nello
    ''' specifico lo spessore delle linee della griglia principale sull'ASSE Y (valore facoltativo)
    ''' CURRENT_USER\REGISTRY_KEY_CU_GRAFICI\REGISTRY_KEY_CU_GRAFICI_ASSE_Y\REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineWidth
    ''' Ogni volta che viene definito un asse Y, è possibile impostare lo spessore delle linee della griglia principale
    ''' </summary>

    Public Property GraficiAsseYMajorGridLineWidth As Short
        Get
            ' Read within the Y axis's own MINVALUE/MAXVALUE pair, returned as Short like the
            ' X-axis widths.
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER,
                                    REGISTRY_KEY_CU_GRAFICI,
                                    REGISTRY_KEY_CU_GRAFICI_ASSE_Y,
                                    REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineWidth,
                                    REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineWidth_DEFAULT,
                                    REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineWidth_MINVALUE,
                                    REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineWidth_MAXVALUE)
        End Get
        Set(value As Short)
            ' The range is passed before the value, and no default is passed, unlike the read.
            ScriviValoreDWORD(TipoChiave.CURRENT_USER,
                              REGISTRY_KEY_CU_GRAFICI,
                              REGISTRY_KEY_CU_GRAFICI_ASSE_Y,
                              REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineWidth,
                              REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineWidth_MINVALUE,
                              REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineWidth_MAXVALUE,
                              value)
        End Set
    End Property

    ''' <summary>
    ''' The lower bound the Y-axis major grid accessors use.
    ''' </summary>
    ReadOnly Property GraficiAsseYMajorGridLineWidth_MinValue As Short
        Get
            Return REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineWidth_MINVALUE
        End Get

    End Property
    ''' <summary>
    ''' The upper bound the Y-axis major grid accessors use.
    ''' </summary>
    ReadOnly Property GraficiAsseYMajorGridLineWidth_MaxValue As Short
        Get
            Return REGISTRY_VALUE_GRAFICI_ASSE_Y_MajorGridLineWidth_MAXVALUE
        End Get

    End Property

    ''' <summary>
    ''' La chiave sulla quale su questo valore sono salvate tutte le impostazioni di default dei GRAFICI, nello
    ''' specifico se mostrare o meno le linee della griglia secondaria sull'ASSE Y (valore facoltativo)
    ''' CURRENT_USER\REGISTRY_KEY_CU_GRAFICI\REGISTRY_KEY_CU_GRAFICI_ASSE_Y\REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridEnabled
    ''' Ogni volta che viene definito un asse Y, è possibile impostare una griglia secondaria
    ''' </summary>

    Public Property GraficiAsseYMinorGridEnabled As Boolean
        Get
            ' As with the other flags, no TipoChiave is passed on this read.
            Return LeggiValoreBoolean(REGISTRY_KEY_CU_GRAFICI,
                                      REGISTRY_KEY_CU_GRAFICI_ASSE_Y,
                                      REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridEnabled,
                                      REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridEnabled_DEFAULT)
        End Get
        Set(value As Boolean)
            ' The minor grid flag of the Y axis is kept independent of its major grid flag.
            ScriviValoreBoolean(TipoChiave.CURRENT_USER,
                                REGISTRY_KEY_CU_GRAFICI,
                                REGISTRY_KEY_CU_GRAFICI_ASSE_Y,
                                REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridEnabled,
                                value)
        End Set
    End Property

    ''' <summary>
    ''' La chiave sulla quale su questo valore sono salvate tutte le impostazioni di default dei GRAFICI, nello
    ''' specifico lo spessore delle linee della griglia secondaria sull'ASSE Y (valore facoltativo)
    ''' CURRENT_USER\REGISTRY_KEY_CU_GRAFICI\REGISTRY_KEY_CU_GRAFICI_ASSE_Y\REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineWidth
    ''' Ogni volta che viene definito un asse Y, è possibile impostare lo spessore delle linee della griglia secondaria
    ''' </summary>

    Public Property GraficiAsseYMinorGridLineWidth As Short
        Get
            ' Uses the Y-axis minor grid's own default and limits.
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER,
                                    REGISTRY_KEY_CU_GRAFICI,
                                    REGISTRY_KEY_CU_GRAFICI_ASSE_Y,
                                    REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineWidth,
                                    REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineWidth_DEFAULT,
                                    REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineWidth_MINVALUE,
                                    REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineWidth_MAXVALUE)
        End Get
        Set(value As Short)
            ' The same range constants as the getter, placed before the value.
            ScriviValoreDWORD(TipoChiave.CURRENT_USER,
                              REGISTRY_KEY_CU_GRAFICI,
                              REGISTRY_KEY_CU_GRAFICI_ASSE_Y,
                              REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineWidth,
                              REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineWidth_MINVALUE,
                              REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineWidth_MAXVALUE,
                              value)
        End Set
    End Property

    ''' <summary>
    ''' The lower bound of the Y-axis minor grid width.
    ''' </summary>
    ReadOnly Property GraficiAsseYMinorGridLineWidth_MinValue As Short
        Get
            Return REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineWidth_MINVALUE
        End Get

    End Property
    ''' <summary>
    ''' The upper bound of the Y-axis minor grid width.
    ''' </summary>
    ReadOnly Property GraficiAsseYMinorGridLineWidth_MaxValue As Short
        Get
            Return REGISTRY_VALUE_GRAFICI_ASSE_Y_MinorGridLineWidth_MAXVALUE
        End Get

    End Property

    ''' <summary>
    ''' La chiave sulla quale su questo valore sono salvate tutte le impostazioni di default dei GRAFICI, nello
    ''' specifico il colore del titolo sull'ASSE Y
    ''' CURRENT_USER\REGISTRY_KEY_CU_GRAFICI\REGISTRY_KEY_CU_GRAFICI_asse_Y\REGISTRY_VALUE_GRAFICI_ASSE_Y_FontTitoloColor
    ''' </summary>
    Public Property GraficiAsseYFontTitoloColor As Drawing.Color
        Get
            ' The Y-axis title colour is held as text and converted here, as for the X axis.
            Dim valore_string As String = ""

            ' The default's Name is the fallback, so a missing entry still goes through FromName.
            valore_string = LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER,
                                              REGISTRY_KEY_CU_GRAFICI,
                                              REGISTRY_KEY_CU_GRAFICI_ASSE_Y,
                                              REGISTRY_VALUE_GRAFICI_ASSE_Y_FontTitoloColor,
                                              REGISTRY_VALUE_GRAFICI_ASSE_Y_FontTitoloColor_DEFAULT.Name)
            ' An exception from the conversion gives the default Y-axis title colour.
            Try
                Return ColoreDaNome(valore_string)
            Catch ex As Exception
                Return REGISTRY_VALUE_GRAFICI_ASSE_Y_FontTitoloColor_DEFAULT
            End Try
        End Get
        Set(value As Drawing.Color)
            ' Stores only the colour's Name, the form read back by the getter.
            ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER,
                               REGISTRY_KEY_CU_GRAFICI,
                               REGISTRY_KEY_CU_GRAFICI_ASSE_Y,
                               REGISTRY_VALUE_GRAFICI_ASSE_Y_FontTitoloColor,
                               value.Name)
        End Set
    End Property

End Class
