Imports Microsoft.Win32

Partial Public Class ChiaviRegistro

#Region "Grafici Regione"

#Region "Grafici Backlog Regione"

    ''' <summary>
    ''' Rappresenta la grandezza del bordo per le barre dei grafici backlog.
    ''' </summary>
    ''' <value>Un intero che rappresenta il bordo delle barre dei grafici backlog.</value>
    ''' <remarks>
    ''' <para>Questa proprietà gestisce il valore relativo alla chiave di registro CurrentUser</para>
    ''' </remarks>
    Public Property GraficiBacklogBorderWidth() As Int16
        Get
            ' The result is returned as Int16, so whatever the read yields must fit
            ' -32768..32767. Keep the default and both limit constants inside that span.
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_BACKLOG, REGISTRY_VALUE_GRAFICI_BACKLOG_BorderWidth, REGISTRY_VALUE_GRAFICI_BACKLOG_BorderWidth_DEFAULT, REGISTRY_VALUE_GRAFICI_BACKLOG_BorderWidth_MINVALUE, REGISTRY_VALUE_GRAFICI_BACKLOG_BorderWidth_MAXVALUE)
        End Get
        Set(ByVal value As Int16)
            ' Only the limits go with the write, not the default. They are the same MIN/MAX
            ' constants the getter passes, so change both calls together or reading and
            ' writing will disagree on the allowed range.
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_BACKLOG, REGISTRY_VALUE_GRAFICI_BACKLOG_BorderWidth, REGISTRY_VALUE_GRAFICI_BACKLOG_BorderWidth_MINVALUE, REGISTRY_VALUE_GRAFICI_BACKLOG_BorderWidth_MAXVALUE, value)
        End Set
    End Property

    ''' <summary>
    ''' Lower bound for GraficiBacklogBorderWidth. It is the same constant both registry calls
    ''' receive, so a settings screen can bound its input with it.
    ''' </summary>
    Public ReadOnly Property GraficiBacklogBorderWidth_MinValue() As Int16
        Get
            Return REGISTRY_VALUE_GRAFICI_BACKLOG_BorderWidth_MINVALUE
        End Get
    End Property

    ''' <summary>
    ''' Upper bound for GraficiBacklogBorderWidth. It is the same constant both registry calls
    ''' receive.
    ''' </summary>
    Public ReadOnly Property GraficiBacklogBorderWidth_MaxValue() As Int16
        Get
            Return REGISTRY_VALUE_GRAFICI_BACKLOG_BorderWidth_MAXVALUE
        End Get
    End Property

    ''' <summary>
    ''' Backlog bar colour, kept under the backlog subkey as a name string rather than a number.
    ''' </summary>
    Public Property GraficiBacklogColor() As Drawing.Color
        Get
            Dim d As Drawing.Color
            Dim s$ = ""
            ' The fallback handed to the read is the default colour's Name, not the Color
            ' itself, because this value is kept in the registry as a string.
            s = LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_BACKLOG, REGISTRY_VALUE_GRAFICI_BACKLOG_Color, REGISTRY_VALUE_GRAFICI_BACKLOG_Color_DEFAULT.Name)
            ' Any exception from turning the stored name back into a Color is caught and
            ' replaced by the default colour, so this getter does not throw from the
            ' conversion.
            Try
                d = ColoreDaNome(s)
            Catch ex As Exception
                d = REGISTRY_VALUE_GRAFICI_BACKLOG_Color_DEFAULT
            End Try
            Return d
        End Get
        Set(ByVal value As Drawing.Color)
            ' Only the colour's Name is written. Transparency is a separate DWORD
            ' (GraficiBacklogColorTransparency), so setting the colour leaves the stored
            ' transparency unchanged.
            ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_BACKLOG, REGISTRY_VALUE_GRAFICI_BACKLOG_Color, value.Name)
        End Set
    End Property

    ''' <summary>
    ''' Transparency of the backlog bar colour, stored as a DWORD but exposed as Byte, so any
    ''' value is limited to 0..255 by the type itself.
    ''' </summary>
    Public Property GraficiBacklogColorTransparency() As Byte
        Get
            ' The result is returned as Byte, so it must fit 0..255. The default and both
            ' limit constants passed here have to stay inside that span.
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_BACKLOG, REGISTRY_VALUE_GRAFICI_BACKLOG_ColorTransparency, REGISTRY_VALUE_GRAFICI_BACKLOG_ColorTransparency_DEFAULT, REGISTRY_VALUE_GRAFICI_BACKLOG_ColorTransparency_MINVALUE, REGISTRY_VALUE_GRAFICI_BACKLOG_ColorTransparency_MAXVALUE)
        End Get
        Set(ByVal value As Byte)
            ' These are the same MIN/MAX constants the getter uses, so the range shown by the
            ' _MinValue/_MaxValue properties matches what is written.
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_BACKLOG, REGISTRY_VALUE_GRAFICI_BACKLOG_ColorTransparency, REGISTRY_VALUE_GRAFICI_BACKLOG_ColorTransparency_MINVALUE, REGISTRY_VALUE_GRAFICI_BACKLOG_ColorTransparency_MAXVALUE, value)
        End Set
    End Property

    ''' <summary>
    ''' Rappresenta il valore minimo per la trasparenza del colore delle barre dei grafici backlog.
    ''' </summary>
    ''' <value>Un intero a 8 bit senza segno che rappresenta il valore minimo assunto dalla trasparenza del colore delle barre dei grafici backlog.</value>
    Public ReadOnly Property GraficiBacklogColorTransparency_MinValue() As Byte
        Get
            Return REGISTRY_VALUE_GRAFICI_BACKLOG_ColorTransparency_MINVALUE
        End Get
    End Property

    ''' <summary>
    ''' Rappresenta il valore massimo per la trasparenza del colore delle barre dei grafici backlog.
    ''' </summary>
    ''' <value>Un intero a 8 bit senza segno che rappresenta il valore massimo assunto dalla trasparenza del colore delle barre dei grafici backlog.</value>
    Public ReadOnly Property GraficiBacklogColorTransparency_MaxValue() As Byte
        Get
            Return REGISTRY_VALUE_GRAFICI_BACKLOG_ColorTransparency_MAXVALUE
        End Get

    End Property

    ''' <summary>
    ''' Shadow colour of the backlog bars. It is stored by name like GraficiBacklogColor and has
    ''' its own transparency value.
    ''' </summary>
    Public Property GraficiBacklogShadowColor() As Drawing.Color
        Get
            Dim d As Drawing.Color
            Dim s$ = ""
            ' As with the bar colour, the fallback is the default colour's Name, so both read
            ' paths hand a string to the conversion below.
            s = LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_BACKLOG, REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowColor, REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowColor_DEFAULT.Name)
            ' A failed conversion returns the default shadow colour instead of propagating the
            ' exception.
            Try
                d = ColoreDaNome(s)
            Catch ex As Exception
                d = REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowColor_DEFAULT
            End Try
            Return d
        End Get
        Set(ByVal value As Drawing.Color)
            ' Only the name is written. The shadow transparency is kept in
            ' GraficiBacklogShadowColorTransparency and is not affected.
            ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_BACKLOG, REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowColor, value.Name)
        End Set
    End Property

    ''' <summary>
    ''' Transparency of the shadow colour. It is separate from the bar colour transparency, so
    ''' the two can differ.
    ''' </summary>
    Public Property GraficiBacklogShadowColorTransparency() As Byte
        Get
            ' Returned as Byte, so the value and its limit constants must fit 0..255.
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_BACKLOG, REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowColorTransparency, REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowColorTransparency_DEFAULT, REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowColorTransparency_MINVALUE, REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowColorTransparency_MAXVALUE)
        End Get
        Set(ByVal value As Byte)
            ' This uses the same limit pair as the getter above. Keep them in step.
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_BACKLOG, REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowColorTransparency, REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowColorTransparency_MINVALUE, REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowColorTransparency_MAXVALUE, value)
        End Set
    End Property

    ''' <summary>
    ''' Rappresenta il valore minimo per la trasparenza del colore dell'ombra delle barre dei grafici backlog.
    ''' </summary>
    ''' <value>Un intero a 8 bit senza segno che rappresenta il valore minimo assunto dalla trasparenza del colore dell'ombra delle barre dei grafici backlog.</value>
    Public ReadOnly Property GraficiBacklogShadowColorTransparency_MinValue() As Byte
        Get
            Return REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowColorTransparency_MINVALUE
        End Get
    End Property

    ''' <summary>
    ''' Rappresenta il valore massimo per la trasparenza del colore dell'ombra delle barre dei grafici backlog.
    ''' </summary>
    ''' <value>Un intero a 8 bit senza segno che rappresenta il valore massimo assunto dalla trasparenza del colore dell'ombra delle barre dei grafici backlog.</value>
    Public ReadOnly Property GraficiBacklogShadowColorTransparency_MaxValue() As Byte
        Get
            Return REGISTRY_VALUE_GRAFICI_BACKLOG_ShadowColorTransparency_MAXVALUE
        End Get
    End Property

#End Region

#Region "Grafici Area di Disegno Regione"

    ''' <summary>
    ''' Rappresenta lo stile a tre dimensioni delle aree di disegno dei grafici.
    ''' </summary>
    ''' <value>Un valore Booleano che rappresenta il valore del Grafici3DStyle.</value>
    ''' <remarks>
    ''' <para>Questa proprietà gestisce il valore relativo alla chiave di registro CurrentUser.</para>
    ''' </remarks>
    Public Property GraficiAreaDisegnoEnable3D() As Boolean
        Get
            ' Enable3D sits in the same plot-area subkey as the other 3D style values below.
            Return LeggiValoreBoolean(REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_Enable3D, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_Enable3D_DEFAULT)
        End Get
        Set(ByVal value As Boolean)
            ' This is written under the CURRENT_USER hive, so each Windows user keeps their
            ' own value.
            ScriviValoreBoolean(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_Enable3D, value)
        End Set
    End Property

    ''' <summary>
    ''' Rappresenta lo stile a tre dimensioni dei grafici cluster.
    ''' </summary>
    ''' <value>Un valore Booleano che rappresenta il valore dello stile 3D dei grafici cluster.</value>
    ''' <remarks>
    ''' <para>Questa proprietà gestisce il valore relativo alla chiave di registro CurrentUser.</para>
    ''' </remarks>
    Public Property Grafici3DStyleIsClustered() As Boolean
        Get
            Return LeggiValoreBoolean(REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleIsClustered, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleIsClustered_DEFAULT)
        End Get
        Set(ByVal value As Boolean)
            ScriviValoreBoolean(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleIsClustered, value)
        End Set
    End Property

    ''' <summary>
    ''' Rappresenta lo stile a tre dimensioni degli assi ad angolo retto per la vista prospettica.
    ''' </summary>
    ''' <value>Un valore Booleano che rappresenta il valore dello stile 3D degli assi ad angolo retto.</value>
    ''' <remarks>
    ''' <para>Questa proprietà gestisce il valore relativo alla chiave di registro CurrentUser.</para>
    ''' </remarks>
    Public Property Grafici3DStyleIsRightAngleAxes() As Boolean
        Get
            Return LeggiValoreBoolean(REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleIsRightAngleAxes, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleIsRightAngleAxes_DEFAULT)
        End Get
        Set(ByVal value As Boolean)
            ScriviValoreBoolean(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleIsRightAngleAxes, value)
        End Set
    End Property

    ''' <summary>
    ''' Rappresenta la grandezza della proiezione nella terza dimensione per le barre dei grafici a tre dimensioni nella area di disegno.
    ''' </summary>
    ''' <value>Un intero che rappresenta lo spessore in pixel della grandezza in profondità per le 3 dimensioni.</value>
    ''' <remarks>
    ''' <para>Questa proprietà gestisce il valore relativo alla chiave di registro CurrentUser</para>
    ''' </remarks>
    Public Property GraficiAreaDisegno3DStyleWallWidth() As Int16
        Get
            ' Wall width is read as Int16 with its own default and limits. The value and both
            ' limits must fit -32768..32767.
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleWallWidth, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleWallWidth_DEFAULT, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleWallWidth_MINVALUE, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleWallWidth_MAXVALUE)
        End Get
        Set(ByVal value As Int16)
            ' This uses the same limit constants as the getter, which the two properties below
            ' also expose.
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleWallWidth, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleWallWidth_MINVALUE, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleWallWidth_MAXVALUE, value)
        End Set
    End Property

    ''' <summary>
    ''' Lower bound for GraficiAreaDisegno3DStyleWallWidth, shared by its getter and setter.
    ''' </summary>
    Public ReadOnly Property GraficiAreaDisegno3DStyleWallWidth_MinValue() As Int16
        Get
            Return REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleWallWidth_MINVALUE
        End Get
    End Property

    ''' <summary>
    ''' Upper bound for GraficiAreaDisegno3DStyleWallWidth, shared by its getter and setter.
    ''' </summary>
    Public ReadOnly Property GraficiAreaDisegno3DStyleWallWidth_MaxValue() As Int16
        Get
            Return REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleWallWidth_MAXVALUE
        End Get
    End Property

    ''' <summary>
    ''' Rappresenta la rotazione sull'asse X dell'area di disegno per la visualizzazione descrittiva a tre dimensioni.
    ''' </summary>
    ''' <value>Un intero che rappresenta l'angolo in gradi della rotazione sull'asse X dell'area di disegno per la visualizzazione descrittiva a tre dimensioni.</value>
    ''' <remarks>
    ''' <para>Questa proprietà gestisce il valore relativo alla chiave di registro CurrentUser</para>
    ''' </remarks>
    Public Property GraficiAreaDisegno3DStyleRotation() As Int16
        Get
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleRotation, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleRotation_DEFAULT, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleRotation_MINVALUE, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleRotation_MAXVALUE)
        End Get
        Set(ByVal value As Int16)
            ' Rotation is written with the same MIN/MAX pair the getter uses, so read and
            ' write agree on the allowed angles.
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleRotation, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleRotation_MINVALUE, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleRotation_MAXVALUE, value)
        End Set
    End Property

    ''' <summary>
    ''' Lower bound for GraficiAreaDisegno3DStyleRotation, shared by its getter and setter.
    ''' </summary>
    Public ReadOnly Property GraficiAreaDisegno3DStyleRotation_MinValue() As Int16
        Get
            Return REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleRotation_MINVALUE
        End Get
    End Property

    ''' <summary>
    ''' Upper bound for GraficiAreaDisegno3DStyleRotation, shared by its getter and setter.
    ''' </summary>
    Public ReadOnly Property GraficiAreaDisegno3DStyleRotation_MaxValue() As Int16
        Get
            Return REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleRotation_MAXVALUE
        End Get
    End Property

    ''' <summary>
    ''' Rappresenta l'inclinazione sull'asse Y dell'area di disegno per la visualizzazione descrittiva a tre dimensioni.
    ''' </summary>
    ''' <value>Un intero che rappresenta l'angolo in gradi della inclinazione sull'asse Y dell'area di disegno per la visualizzazione descrittiva a tre dimensioni.</value>
    ''' <remarks>
    ''' <para>Questa proprietà gestisce il valore relativo alla chiave di registro CurrentUser</para>
    ''' </remarks>
    Public Property GraficiAreaDisegno3DStyleInclination() As Int16
        Get
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleInclination, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleInclination_DEFAULT, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleInclination_MINVALUE, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleInclination_MAXVALUE)
        End Get
        Set(ByVal value As Int16)
            ' Inclination is written with the same MIN/MAX pair the getter uses.
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleInclination, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleInclination_MINVALUE, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleInclination_MAXVALUE, value)
        End Set
    End Property

    ''' <summary>
    ''' Lower bound for GraficiAreaDisegno3DStyleInclination, shared by its getter and setter.
    ''' </summary>
    Public ReadOnly Property GraficiAreaDisegno3DStyleInclination_MinValue() As Int16
        Get
            Return REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleInclination_MINVALUE
        End Get
    End Property

    ''' <summary>
    ''' Upper bound for GraficiAreaDisegno3DStyleInclination, shared by its getter and setter.
    ''' </summary>
    Public ReadOnly Property GraficiAreaDisegno3DStyleInclination_MaxValue() As Int16
        Get
            Return REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStyleInclination_MAXVALUE
        End Get
    End Property

    ''' <summary>
    ''' Rappresenta la prospettiva dello schema prospettico a tre dimensioni dell'area di disegno del grafico.
    ''' </summary>
    ''' <value>Un intero che rappresenta la percentuale della prospettiva dello schema prospettico a tre dimensioni dell'area di disegno del grafico.</value>
    ''' <remarks>
    ''' <para>Questa proprietà gestisce il valore relativo alla chiave di registro CurrentUser</para>
    ''' </remarks>
    Public Property GraficiAreaDisegno3DStylePerspective() As Int16
        Get
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePerspective, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePerspective_DEFAULT, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePerspective_MINVALUE, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePerspective_MAXVALUE)
        End Get
        Set(ByVal value As Int16)
            ' Perspective is written with the same MIN/MAX pair the getter uses, so the
            ' percentage range stays the same on both paths.
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePerspective, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePerspective_MINVALUE, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePerspective_MAXVALUE, value)
        End Set
    End Property

    ''' <summary>
    ''' Lower bound for GraficiAreaDisegno3DStylePerspective, shared by its getter and setter.
    ''' </summary>
    Public ReadOnly Property GraficiAreaDisegno3DStylePerspective_MinValue() As Int16
        Get
            Return REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePerspective_MINVALUE
        End Get
    End Property

    ''' <summary>
    ''' Upper bound for GraficiAreaDisegno3DStylePerspective, shared by its getter and setter.
    ''' </summary>
    Public ReadOnly Property GraficiAreaDisegno3DStylePerspective_MaxValue() As Int16
        Get
            Return REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePerspective_MAXVALUE
        End Get
    End Property

    ''' <summary>
    ''' Rappresenta il valore ottimale per la distanza tra i punti di dati delle linee del grafico descrittivo all'asse Z del grafico a tre dimensioni.
    ''' </summary>
    ''' <value>Un intero che rappresenta il valore ottimale per la distanza tra i punti di dati delle linee del grafico descrittivo all'asse Z del grafico a tre dimensioni.</value>
    ''' <remarks>
    ''' <para>Questa proprietà gestisce il valore relativo alla chiave di registro CurrentUser</para>
    ''' </remarks>
    Public Property GraficiAreaDisegno3DStylePointGapDepth() As Int16
        Get
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointGapDepth, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointGapDepth_DEFAULT, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointGapDepth_MINVALUE, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointGapDepth_MAXVALUE)
        End Get
        Set(ByVal value As Int16)
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointGapDepth, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointGapDepth_MINVALUE, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointGapDepth_MAXVALUE, value)
        End Set
    End Property

    ''' <summary>
    ''' Lower bound for GraficiAreaDisegno3DStylePointGapDepth, shared by its getter and setter.
    ''' </summary>
    Public ReadOnly Property GraficiAreaDisegno3DStylePointGapDepth_MinValue() As Int16
        Get
            Return REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointGapDepth_MINVALUE
        End Get
    End Property

    ''' <summary>
    ''' Upper bound for GraficiAreaDisegno3DStylePointGapDepth, shared by its getter and setter.
    ''' </summary>
    Public ReadOnly Property GraficiAreaDisegno3DStylePointGapDepth_MaxValue() As Int16
        Get
            Return REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointGapDepth_MAXVALUE
        End Get
    End Property

    ''' <summary>
    ''' This is the companion of GraficiAreaDisegno3DStylePointGapDepth. It uses the same subkey
    ''' and the same Int16 read/write pattern, with its own default and limits.
    ''' </summary>
    Public Property GraficiAreaDisegno3DStylePointDepth() As Int16
        Get
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointDepth, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointDepth_DEFAULT, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointDepth_MINVALUE, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointDepth_MAXVALUE)
        End Get
        Set(ByVal value As Int16)
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointDepth, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointDepth_MINVALUE, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointDepth_MAXVALUE, value)
        End Set
    End Property

    ''' <summary>
    ''' Lower bound for GraficiAreaDisegno3DStylePointDepth, shared by its getter and setter.
    ''' </summary>
    Public ReadOnly Property GraficiAreaDisegno3DStylePointDepth_MinValue() As Int16
        Get
            Return REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointDepth_MINVALUE
        End Get
    End Property

    ''' <summary>
    ''' Upper bound for GraficiAreaDisegno3DStylePointDepth, shared by its getter and setter.
    ''' </summary>
    Public ReadOnly Property GraficiAreaDisegno3DStylePointDepth_MaxValue() As Int16
        Get
            Return REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_3DStylePointDepth_MAXVALUE
        End Get
    End Property

    ''' <summary>
    ''' Rappresenta la distanza dell'ombra in pixel della area di disegno del grafico
    ''' </summary>
    ''' <value>Un intero che rappresenta la distanza dell'ombra in pixel della area di disegno del grafico.</value>
    ''' <remarks>
    ''' <para>Questa proprietà gestisce il valore relativo alla chiave di registro CurrentUser</para>
    ''' </remarks>
    Public Property GraficiAreaDisegnoShadowOffset() As Int16
        Get
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ShadowOffset, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ShadowOffset_DEFAULT, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ShadowOffset_MINVALUE, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ShadowOffset_MAXVALUE)
        End Get
        Set(ByVal value As Int16)
            ' Shadow offset is written with the same MIN/MAX pair the getter uses.
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ShadowOffset, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ShadowOffset_MINVALUE, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ShadowOffset_MAXVALUE, value)
        End Set
    End Property

    ''' <summary>
    ''' Lower bound for GraficiAreaDisegnoShadowOffset, shared by its getter and setter.
    ''' </summary>
    Public ReadOnly Property GraficiAreaDisegnoShadowOffset_MinValue() As Int16
        Get
            Return REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ShadowOffset_MINVALUE
        End Get
    End Property

    ''' <summary>
    ''' Upper bound for GraficiAreaDisegnoShadowOffset, shared by its getter and setter.
    ''' </summary>
    Public ReadOnly Property GraficiAreaDisegnoShadowOffset_MaxValue() As Int16
        Get
            Return REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ShadowOffset_MAXVALUE
        End Get
    End Property

    ''' <summary>
    ''' Rappresenta la larghezza del bordo intorno all'area di disegno del grafico.
    ''' </summary>
    ''' <value>Un intero che rappresenta la larghezza in pixel del bordo intorno all'area di disegno del grafico.</value>
    ''' <remarks>
    ''' <para>Questa proprietà gestisce il valore relativo alla chiave di registro CurrentUser</para>
    ''' </remarks>
    Public Property GraficiAreaDisegnoBorderWidth() As Int16
        Get
            Return LeggiValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderWidth, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderWidth_DEFAULT, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderWidth_MINVALUE, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderWidth_MAXVALUE)
        End Get
        Set(ByVal value As Int16)
            ScriviValoreDWORD(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderWidth, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderWidth_MINVALUE, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderWidth_MAXVALUE, value)
        End Set
    End Property

    ''' <summary>
    ''' Lower bound for GraficiAreaDisegnoBorderWidth, shared by its getter and setter.
    ''' </summary>
    Public ReadOnly Property GraficiAreaDisegnoBorderWidth_MinValue() As Int16
        Get
            Return REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderWidth_MINVALUE
        End Get
    End Property

    ''' <summary>
    ''' Upper bound for GraficiAreaDisegnoBorderWidth, shared by its getter and setter.
    ''' </summary>
    Public ReadOnly Property GraficiAreaDisegnoBorderWidth_MaxValue() As Int16
        Get
            Return REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderWidth_MAXVALUE
        End Get
    End Property

    ''' <summary>
    ''' Fore colour of the plot area, stored by name. Unlike the backlog colours, it has no
    ''' separate transparency value.
    ''' </summary>
    Public Property GraficiAreaDisegnoForeColor() As Drawing.Color
        Get
            Dim d As Drawing.Color
            Dim s$ = ""
            s = LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ForeColor, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ForeColor_DEFAULT.Name)
            Try
                ' If the name cannot be turned back into a Color, the default fore colour is
                ' returned instead.
                d = ColoreDaNome(s)
            Catch ex As Exception
                d = REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ForeColor_DEFAULT
            End Try
            Return d
        End Get
        Set(ByVal value As Drawing.Color)
            ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_ForeColor, value.Name)
        End Set
    End Property

    ''' <summary>
    ''' Back colour of the plot area, stored by name under the plot-area subkey.
    ''' </summary>
    Public Property GraficiAreaDisegnoBackColor() As Drawing.Color
        Get
            Dim d As Drawing.Color
            Dim s$ = ""
            s = LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackColor, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackColor_DEFAULT.Name)
            Try
                ' A failed conversion falls back to the default back colour.
                d = ColoreDaNome(s)
            Catch ex As Exception
                d = REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackColor_DEFAULT
            End Try
            Return d
        End Get
        Set(ByVal value As Drawing.Color)
            ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackColor, value.Name)
        End Set
    End Property

    ''' <summary>
    ''' Secondary back colour, stored by name independently of GraficiAreaDisegnoBackColor, so
    ''' each can be changed alone.
    ''' </summary>
    Public Property GraficiAreaDisegnoBackSecondaryColor() As Drawing.Color
        Get
            Dim d As Drawing.Color
            Dim s$ = ""
            s = LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackSecondaryColor, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackSecondaryColor_DEFAULT.Name)
            Try
                ' A failed conversion falls back to the default secondary colour.
                d = ColoreDaNome(s)
            Catch ex As Exception
                d = REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackSecondaryColor_DEFAULT
            End Try
            Return d
        End Get
        Set(ByVal value As Drawing.Color)
            ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BackSecondaryColor, value.Name)
        End Set
    End Property

    ''' <summary>
    ''' Border colour, written separately from GraficiAreaDisegnoBorderWidth, so changing one
    ''' leaves the other as stored.
    ''' </summary>
    Public Property GraficiAreaDisegnoBorderColor() As Drawing.Color
        Get
            Dim d As Drawing.Color
            Dim s$ = ""
            s = LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderColor, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderColor_DEFAULT.Name)
            Try
                ' A failed conversion falls back to the default border colour.
                d = ColoreDaNome(s)
            Catch ex As Exception
                d = REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderColor_DEFAULT
            End Try
            Return d
        End Get
        Set(ByVal value As Drawing.Color)
            ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_AREA_DISEGNO, REGISTRY_VALUE_GRAFICI_AREA_DISEGNO_BorderColor, value.Name)
        End Set
    End Property
#End Region

#End Region

End Class
