' Stores per-user chart appearance settings in the registry: the evaluation shadow, the SLA chart,
' and the subtitle, each under its own subkey of REGISTRY_KEY_CU_GRAFICI. Each property is a thin
' pass-through to ModuloChiaviRegistro, and no value is cached in the class, so every get reads
' the registry again and every set writes at once. Colors are kept as strings built from
' Color.Name and turned back into colors by ColoreDaNome, with the default color used if that
' fails. Transparencies, offsets and widths are kept as DWORDs, each with a default and a
' MINVALUE/MAXVALUE pair. Switches are kept as Booleans.
Option Explicit On
Option Infer Off

Imports LanleRix.ModuliComuni.ModuloEnumerazioni

Partial Public Class ChiaviRegistro
    ''' <summary>
    ''' Returns the upper bound constant for the ticket color transparency of the evaluation chart,
    ''' so callers can learn the allowed range without referring to the constant itself.
    ''' </summary>
    Public ReadOnly Property GraficiValutazioneTicketColorTransparency_MaxValue As Byte
        Get
            GraficiValutazioneTicketColorTransparency_MaxValue = REGISTRY_VALUE_GRAFICI_VALUTAZIONE_TicketColorTransparency_MAXVALUE
        End Get
    End Property
    ''' <summary>
    ''' Shadow color of the evaluation chart, stored by name in the VALUTAZIONE subkey. Its
    ''' transparency is a separate DWORD value in the next property, so the color and its alpha can
    ''' be set independently.
    ''' </summary>
    Public Property GraficiValutazioneShadowColor As System.Drawing.Color
        Get
            Dim s As String = ""

            ' The default is passed as its Name, so a missing value comes back as the default's
            ' name string and goes through the same ColoreDaNome conversion as a stored one.
            s = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_VALUTAZIONE, REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowColor, REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowColor_DEFAULT.Name)

            Try
                ' The color is rebuilt from its stored name, or from the hex ARGB value that a custom
                ' color has as its name. An exception here returns the default instead of reaching
                ' the caller.
                GraficiValutazioneShadowColor = ColoreDaNome(s)
            Catch ex As Exception
                ' This is reached only when ColoreDaNome throws. In that case the Color default is
                ' returned directly and is not read back from its name.
                GraficiValutazioneShadowColor = REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowColor_DEFAULT
            End Try
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' Color.Name is written as is: a known color such as Color.Red is stored as "Red",
            ' while Color.FromArgb(255, 16, 32, 48) is stored as "ff102030". The getter's
            ' ColoreDaNome call has to accept both forms for a round trip to work.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_VALUTAZIONE, REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowColor, value.Name)
        End Set
    End Property
    ''' <summary>
    ''' Transparency that goes with GraficiValutazioneShadowColor. The read and the write both
    ''' receive the same MINVALUE and MAXVALUE constants, which the _MinValue and _MaxValue
    ''' properties below also expose.
    ''' </summary>
    Public Property GraficiValutazioneShadowColorTransparency As Byte
        Get
            ' Read argument order is hive, parent key, subkey, value name, default, min, max. The
            ' write call below puts min and max before the value and has no default, so the two
            ' lists do not line up position by position.
            GraficiValutazioneShadowColorTransparency = ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_VALUTAZIONE, REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowColorTransparency, REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowColorTransparency_DEFAULT, REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowColorTransparency_MINVALUE, REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowColorTransparency_MAXVALUE)
        End Get
        Set(ByVal value As Byte)
            ' The incoming Byte is handed to ScriviValoreDWORD together with the same bounds the
            ' getter uses, so any range handling lives in that helper and not in this property.
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_VALUTAZIONE, REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowColorTransparency, REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowColorTransparency_MINVALUE, REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowColorTransparency_MAXVALUE, value)
        End Set
    End Property
    ''' <summary>
    ''' Lower bound as passed to the read and write of GraficiValutazioneShadowColorTransparency.
    ''' </summary>
    Public ReadOnly Property GraficiValutazioneShadowColorTransparency_MinValue As Byte
        Get
            GraficiValutazioneShadowColorTransparency_MinValue = REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowColorTransparency_MINVALUE
        End Get
    End Property
    ''' <summary>
    ''' Upper bound as passed to the read and write of GraficiValutazioneShadowColorTransparency.
    ''' </summary>
    Public ReadOnly Property GraficiValutazioneShadowColorTransparency_MaxValue As Byte
        Get
            GraficiValutazioneShadowColorTransparency_MaxValue = REGISTRY_VALUE_GRAFICI_VALUTAZIONE_ShadowColorTransparency_MAXVALUE
        End Get
    End Property
    ''' <summary>
    ''' Switch for the SLA chart, stored in the SLA subkey. The getter returns the _DEFAULT constant
    ''' when ModuloChiaviRegistro supplies it.
    ''' </summary>
    Public Property GraficiSLAMostraColonneComeCilindri As Boolean
        Get
            ' The read call takes no TipoChiave argument, while the setter names
            ' TipoChiave.CURRENT_USER explicitly. Any change to either call should keep both
            ' pointing at the same hive and key.
            GraficiSLAMostraColonneComeCilindri = ModuloChiaviRegistro.LeggiValoreBoolean(ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_MostraColonneComeCilindri, REGISTRY_VALUE_GRAFICI_SLA_MostraColonneComeCilindri_DEFAULT)
        End Get
        Set(ByVal value As Boolean)
            ' Written to the CURRENT_USER hive under REGISTRY_KEY_CU_GRAFICI and the SLA subkey,
            ' the same location the getter's key arguments name.
            ModuloChiaviRegistro.ScriviValoreBoolean(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_MostraColonneComeCilindri, value)
        End Set
    End Property
    ''' <summary>
    ''' Second SLA switch. It follows the same pattern as GraficiSLAMostraColonneComeCilindri,
    ''' including the asymmetric read and write calls.
    ''' </summary>
    Public Property GraficiSLAMostraMinimoComeLinea As Boolean
        Get
            ' Like the other Boolean getters here, this read passes no TipoChiave, unlike its
            ' setter.
            GraficiSLAMostraMinimoComeLinea = ModuloChiaviRegistro.LeggiValoreBoolean(ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_MostraMinimoComeLinea, REGISTRY_VALUE_GRAFICI_SLA_MostraMinimoComeLinea_DEFAULT)
        End Get
        Set(ByVal value As Boolean)
            ModuloChiaviRegistro.ScriviValoreBoolean(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_MostraMinimoComeLinea, value)
        End Set
    End Property
    ''' <summary>
    ''' Shadow offset of the SLA chart. It is held in the registry as a DWORD but exposed as a
    ''' Short, with its own MINVALUE and MAXVALUE constants.
    ''' </summary>
    Public Property GraficiSLAShadowOffset As Short
        Get
            ' The helper's result is assigned to a Short, so the bounds constants passed here need
            ' to lie within the Short range for a result kept inside them to fit.
            GraficiSLAShadowOffset = ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_ShadowOffset, REGISTRY_VALUE_GRAFICI_SLA_ShadowOffset_DEFAULT, REGISTRY_VALUE_GRAFICI_SLA_ShadowOffset_MINVALUE, REGISTRY_VALUE_GRAFICI_SLA_ShadowOffset_MAXVALUE)
        End Get
        Set(ByVal value As Short)
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_ShadowOffset, REGISTRY_VALUE_GRAFICI_SLA_ShadowOffset_MINVALUE, REGISTRY_VALUE_GRAFICI_SLA_ShadowOffset_MAXVALUE, value)
        End Set
    End Property
    ''' <summary>
    ''' Lower bound of GraficiSLAShadowOffset, the same constant given to its read and write calls.
    ''' </summary>
    Public ReadOnly Property GraficiSLAShadowOffset_MinValue As Short
        Get
            GraficiSLAShadowOffset_MinValue = REGISTRY_VALUE_GRAFICI_SLA_ShadowOffset_MINVALUE
        End Get
    End Property
    ''' <summary>
    ''' Upper bound of GraficiSLAShadowOffset, the same constant given to its read and write calls.
    ''' </summary>
    Public ReadOnly Property GraficiSLAShadowOffset_MaxValue As Short
        Get
            GraficiSLAShadowOffset_MaxValue = REGISTRY_VALUE_GRAFICI_SLA_ShadowOffset_MAXVALUE
        End Get
    End Property
    ''' <summary>
    ''' First of five SLA ticket colors (Tutti, InTempo, FuoriTempo, Sospesi, ValoreMinimo). All
    ''' five use the same name-string storage and the same fallback, and each has its own
    ''' transparency property and bounds.
    ''' </summary>
    Public Property GraficiSLATicketTuttiColor As System.Drawing.Color
        Get
            Dim s As String = ""

            ' Read from the SLA subkey under its own value name, with this color's default name as
            ' the fallback string.
            s = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_TicketTuttiColor, REGISTRY_VALUE_GRAFICI_SLA_TicketTuttiColor_DEFAULT.Name)

            Try
                ' ColoreDaNome is the single conversion point for every color getter in this
                ' class, so a change to the name format it accepts affects all of them.
                GraficiSLATicketTuttiColor = ColoreDaNome(s)
            Catch ex As Exception
                ' A name that cannot be converted yields the coded default but leaves the stored
                ' string unchanged, so the same fallback happens on every read until the setter
                ' writes a new name.
                GraficiSLATicketTuttiColor = REGISTRY_VALUE_GRAFICI_SLA_TicketTuttiColor_DEFAULT
            End Try
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' Only the name is stored here; the matching transparency is written separately by
            ' GraficiSLATicketTuttiColorTransparency.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_TicketTuttiColor, value.Name)
        End Set
    End Property
    ''' <summary>
    ''' Transparency for the "Tutti" ticket color, kept in the SLA subkey as a DWORD and exposed as
    ''' a Byte.
    ''' </summary>
    Public Property GraficiSLATicketTuttiColorTransparency As Byte
        Get
            GraficiSLATicketTuttiColorTransparency = ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_TicketTuttiColorTransparency, REGISTRY_VALUE_GRAFICI_SLA_TicketTuttiColorTransparency_DEFAULT, REGISTRY_VALUE_GRAFICI_SLA_TicketTuttiColorTransparency_MINVALUE, REGISTRY_VALUE_GRAFICI_SLA_TicketTuttiColorTransparency_MAXVALUE)
        End Get
        Set(ByVal value As Byte)
            ' Uses the same argument order as the other DWORD writes: bounds first, value last.
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_TicketTuttiColorTransparency, REGISTRY_VALUE_GRAFICI_SLA_TicketTuttiColorTransparency_MINVALUE, REGISTRY_VALUE_GRAFICI_SLA_TicketTuttiColorTransparency_MAXVALUE, value)
        End Set
    End Property
    Public ReadOnly Property GraficiSLATicketTuttiColorTransparency_MinValue As Byte
        Get
            GraficiSLATicketTuttiColorTransparency_MinValue = REGISTRY_VALUE_GRAFICI_SLA_TicketTuttiColorTransparency_MINVALUE
        End Get
    End Property
    Public ReadOnly Property GraficiSLATicketTuttiColorTransparency_MaxValue As Byte
        Get
            GraficiSLATicketTuttiColorTransparency_MaxValue = REGISTRY_VALUE_GRAFICI_SLA_TicketTuttiColorTransparency_MAXVALUE
        End Get
    End Property
    ''' <summary>
    ''' Color for the "InTempo" ticket series. Same storage, same fallback, and a separate
    ''' transparency property, as with the other SLA ticket colors.
    ''' </summary>
    Public Property GraficiSLATicketInTempoColor As System.Drawing.Color
        Get
            Dim s As String = ""

            s = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_TicketInTempoColor, REGISTRY_VALUE_GRAFICI_SLA_TicketInTempoColor_DEFAULT.Name)

            Try
                GraficiSLATicketInTempoColor = ColoreDaNome(s)
            Catch ex As Exception
                GraficiSLATicketInTempoColor = REGISTRY_VALUE_GRAFICI_SLA_TicketInTempoColor_DEFAULT
            End Try
        End Get
        Set(ByVal value As System.Drawing.Color)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_TicketInTempoColor, value.Name)
        End Set
    End Property
    ''' <summary>
    ''' Transparency paired with GraficiSLATicketInTempoColor, bounded by its own constants.
    ''' </summary>
    Public Property GraficiSLATicketInTempoColorTransparency As Byte
        Get
            GraficiSLATicketInTempoColorTransparency = ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_TicketInTempoColorTransparency, REGISTRY_VALUE_GRAFICI_SLA_TicketInTempoColorTransparency_DEFAULT, REGISTRY_VALUE_GRAFICI_SLA_TicketInTempoColorTransparency_MINVALUE, REGISTRY_VALUE_GRAFICI_SLA_TicketInTempoColorTransparency_MAXVALUE)
        End Get
        Set(ByVal value As Byte)
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_TicketInTempoColorTransparency, REGISTRY_VALUE_GRAFICI_SLA_TicketInTempoColorTransparency_MINVALUE, REGISTRY_VALUE_GRAFICI_SLA_TicketInTempoColorTransparency_MAXVALUE, value)
        End Set
    End Property
    Public ReadOnly Property GraficiSLATicketInTempoColorTransparency_MinValue As Byte
        Get
            GraficiSLATicketInTempoColorTransparency_MinValue = REGISTRY_VALUE_GRAFICI_SLA_TicketInTempoColorTransparency_MINVALUE
        End Get
    End Property
    Public ReadOnly Property GraficiSLATicketInTempoColorTransparency_MaxValue As Byte
        Get
            GraficiSLATicketInTempoColorTransparency_MaxValue = REGISTRY_VALUE_GRAFICI_SLA_TicketInTempoColorTransparency_MAXVALUE
        End Get
    End Property
    ''' <summary>
    ''' Color for the "FuoriTempo" ticket series, stored by name in the SLA subkey.
    ''' </summary>
    Public Property GraficiSLATicketFuoriTempoColor As System.Drawing.Color
        Get
            Dim s As String = ""

            s = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_TicketFuoriTempoColor, REGISTRY_VALUE_GRAFICI_SLA_TicketFuoriTempoColor_DEFAULT.Name)

            Try
                ' Any exception from the conversion is caught, and the specific _DEFAULT for this
                ' series is used in its place.
                GraficiSLATicketFuoriTempoColor = ColoreDaNome(s)
            Catch ex As Exception
                GraficiSLATicketFuoriTempoColor = REGISTRY_VALUE_GRAFICI_SLA_TicketFuoriTempoColor_DEFAULT
            End Try
        End Get
        Set(ByVal value As System.Drawing.Color)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_TicketFuoriTempoColor, value.Name)
        End Set
    End Property
    ''' <summary>
    ''' Transparency paired with GraficiSLATicketFuoriTempoColor.
    ''' </summary>
    Public Property GraficiSLATicketFuoriTempoColorTransparency As Byte
        Get
            GraficiSLATicketFuoriTempoColorTransparency = ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_TicketFuoriTempoColorTransparency, REGISTRY_VALUE_GRAFICI_SLA_TicketFuoriTempoColorTransparency_DEFAULT, REGISTRY_VALUE_GRAFICI_SLA_TicketFuoriTempoColorTransparency_MINVALUE, REGISTRY_VALUE_GRAFICI_SLA_TicketFuoriTempoColorTransparency_MAXVALUE)
        End Get
        Set(ByVal value As Byte)
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_TicketFuoriTempoColorTransparency, REGISTRY_VALUE_GRAFICI_SLA_TicketFuoriTempoColorTransparency_MINVALUE, REGISTRY_VALUE_GRAFICI_SLA_TicketFuoriTempoColorTransparency_MAXVALUE, value)
        End Set
    End Property
    Public ReadOnly Property GraficiSLATicketFuoriTempoColorTransparency_MinValue As Byte
        Get
            GraficiSLATicketFuoriTempoColorTransparency_MinValue = REGISTRY_VALUE_GRAFICI_SLA_TicketFuoriTempoColorTransparency_MINVALUE
        End Get
    End Property
    Public ReadOnly Property GraficiSLATicketFuoriTempoColorTransparency_MaxValue As Byte
        Get
            GraficiSLATicketFuoriTempoColorTransparency_MaxValue = REGISTRY_VALUE_GRAFICI_SLA_TicketFuoriTempoColorTransparency_MAXVALUE
        End Get
    End Property
    ''' <summary>
    ''' Color for the "Sospesi" ticket series, following the same read, convert and fallback steps.
    ''' </summary>
    Public Property GraficiSLATicketSospesiColor As System.Drawing.Color
        Get
            Dim s As String = ""

            s = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_TicketSospesiColor, REGISTRY_VALUE_GRAFICI_SLA_TicketSospesiColor_DEFAULT.Name)

            Try
                GraficiSLATicketSospesiColor = ColoreDaNome(s)
            Catch ex As Exception
                GraficiSLATicketSospesiColor = REGISTRY_VALUE_GRAFICI_SLA_TicketSospesiColor_DEFAULT
            End Try
        End Get
        Set(ByVal value As System.Drawing.Color)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_TicketSospesiColor, value.Name)
        End Set
    End Property
    ''' <summary>
    ''' Transparency paired with GraficiSLATicketSospesiColor.
    ''' </summary>
    Public Property GraficiSLATicketSospesiColorTransparency As Byte
        Get
            GraficiSLATicketSospesiColorTransparency = ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_TicketSospesiColorTransparency, REGISTRY_VALUE_GRAFICI_SLA_TicketSospesiColorTransparency_DEFAULT, REGISTRY_VALUE_GRAFICI_SLA_TicketSospesiColorTransparency_MINVALUE, REGISTRY_VALUE_GRAFICI_SLA_TicketSospesiColorTransparency_MAXVALUE)
        End Get
        Set(ByVal value As Byte)
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_TicketSospesiColorTransparency, REGISTRY_VALUE_GRAFICI_SLA_TicketSospesiColorTransparency_MINVALUE, REGISTRY_VALUE_GRAFICI_SLA_TicketSospesiColorTransparency_MAXVALUE, value)
        End Set
    End Property
    Public ReadOnly Property GraficiSLATicketSospesiColorTransparency_MinValue As Byte
        Get
            GraficiSLATicketSospesiColorTransparency_MinValue = REGISTRY_VALUE_GRAFICI_SLA_TicketSospesiColorTransparency_MINVALUE
        End Get
    End Property
    Public ReadOnly Property GraficiSLATicketSospesiColorTransparency_MaxValue As Byte
        Get
            GraficiSLATicketSospesiColorTransparency_MaxValue = REGISTRY_VALUE_GRAFICI_SLA_TicketSospesiColorTransparency_MAXVALUE
        End Get
    End Property
    ''' <summary>
    ''' Color for the "ValoreMinimo" series, stored by name in the SLA subkey.
    ''' </summary>
    Public Property GraficiSLATicketValoreMinimoColor As System.Drawing.Color
        Get
            Dim s As String = ""

            s = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_TicketValoreMinimoColor, REGISTRY_VALUE_GRAFICI_SLA_TicketValoreMinimoColor_DEFAULT.Name)

            Try
                GraficiSLATicketValoreMinimoColor = ColoreDaNome(s)
            Catch ex As Exception
                GraficiSLATicketValoreMinimoColor = REGISTRY_VALUE_GRAFICI_SLA_TicketValoreMinimoColor_DEFAULT
            End Try
        End Get
        Set(ByVal value As System.Drawing.Color)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_TicketValoreMinimoColor, value.Name)
        End Set
    End Property
    ''' <summary>
    ''' Transparency paired with GraficiSLATicketValoreMinimoColor.
    ''' </summary>
    Public Property GraficiSLATicketValoreMinimoColorTransparency As Byte
        Get
            GraficiSLATicketValoreMinimoColorTransparency = ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_TicketValoreMinimoColorTransparency, REGISTRY_VALUE_GRAFICI_SLA_TicketValoreMinimoColorTransparency_DEFAULT, REGISTRY_VALUE_GRAFICI_SLA_TicketValoreMinimoColorTransparency_MINVALUE, REGISTRY_VALUE_GRAFICI_SLA_TicketValoreMinimoColorTransparency_MAXVALUE)
        End Get
        Set(ByVal value As Byte)
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_TicketValoreMinimoColorTransparency, REGISTRY_VALUE_GRAFICI_SLA_TicketValoreMinimoColorTransparency_MINVALUE, REGISTRY_VALUE_GRAFICI_SLA_TicketValoreMinimoColorTransparency_MAXVALUE, value)
        End Set
    End Property
    Public ReadOnly Property GraficiSLATicketValoreMinimoColorTransparency_MinValue As Byte
        Get
            GraficiSLATicketValoreMinimoColorTransparency_MinValue = REGISTRY_VALUE_GRAFICI_SLA_TicketValoreMinimoColorTransparency_MINVALUE
        End Get
    End Property
    Public ReadOnly Property GraficiSLATicketValoreMinimoColorTransparency_MaxValue As Byte
        Get
            GraficiSLATicketValoreMinimoColorTransparency_MaxValue = REGISTRY_VALUE_GRAFICI_SLA_TicketValoreMinimoColorTransparency_MAXVALUE
        End Get
    End Property
    ''' <summary>
    ''' Shadow color of the SLA chart. It uses its own value name in the SLA subkey, so it is stored
    ''' separately from GraficiValutazioneShadowColor even though the pattern is the same.
    ''' </summary>
    Public Property GraficiSLAShadowColor As System.Drawing.Color
        Get
            Dim s As String = ""

            s = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_ShadowColor, REGISTRY_VALUE_GRAFICI_SLA_ShadowColor_DEFAULT.Name)

            Try
                ' A custom color saved as its hex name, such as "ff102030", is rebuilt here with
                ' all four ARGB components.
                GraficiSLAShadowColor = ColoreDaNome(s)
            Catch ex As Exception
                GraficiSLAShadowColor = REGISTRY_VALUE_GRAFICI_SLA_ShadowColor_DEFAULT
            End Try
        End Get
        Set(ByVal value As System.Drawing.Color)
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_ShadowColor, value.Name)
        End Set
    End Property
    ''' <summary>
    ''' Transparency that goes with GraficiSLAShadowColor, bounded by SLA-specific constants rather
    ''' than the evaluation ones.
    ''' </summary>
    Public Property GraficiSLAShadowColorTransparency As Byte
        Get
            GraficiSLAShadowColorTransparency = ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_ShadowColorTransparency, REGISTRY_VALUE_GRAFICI_SLA_ShadowColorTransparency_DEFAULT, REGISTRY_VALUE_GRAFICI_SLA_ShadowColorTransparency_MINVALUE, REGISTRY_VALUE_GRAFICI_SLA_ShadowColorTransparency_MAXVALUE)
        End Get
        Set(ByVal value As Byte)
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SLA, REGISTRY_VALUE_GRAFICI_SLA_ShadowColorTransparency, REGISTRY_VALUE_GRAFICI_SLA_ShadowColorTransparency_MINVALUE, REGISTRY_VALUE_GRAFICI_SLA_ShadowColorTransparency_MAXVALUE, value)
        End Set
    End Property
    Public ReadOnly Property GraficiSLAShadowColorTransparency_MinValue As Byte
        Get
            GraficiSLAShadowColorTransparency_MinValue = REGISTRY_VALUE_GRAFICI_SLA_ShadowColorTransparency_MINVALUE
        End Get
    End Property
    Public ReadOnly Property GraficiSLAShadowColorTransparency_MaxValue As Byte
        Get
            GraficiSLAShadowColorTransparency_MaxValue = REGISTRY_VALUE_GRAFICI_SLA_ShadowColorTransparency_MAXVALUE
        End Get
    End Property
    ''' <summary>
    ''' Subtitle switch, stored in the SOTTOTITOLO subkey.
    ''' </summary>
    Public Property GraficiSottotitoloMostraSottotitolo As Boolean
        Get
            ' As with the SLA switches, this read passes no TipoChiave, while the setter passes
            ' CURRENT_USER.
            GraficiSottotitoloMostraSottotitolo = ModuloChiaviRegistro.LeggiValoreBoolean(ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_MostraSottotitolo, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_MostraSottotitolo_DEFAULT)
        End Get
        Set(ByVal value As Boolean)
            ModuloChiaviRegistro.ScriviValoreBoolean(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_MostraSottotitolo, value)
        End Set
    End Property
    ''' <summary>
    ''' Subtitle shadow offset. Like the SLA offset, it is a DWORD in the registry exposed as a
    ''' Short, with its own bounds constants.
    ''' </summary>
    Public Property GraficiSottotitoloShadowOffset As Short
        Get
            GraficiSottotitoloShadowOffset = ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ShadowOffset, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ShadowOffset_DEFAULT, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ShadowOffset_MINVALUE, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ShadowOffset_MAXVALUE)
        End Get
        Set(ByVal value As Short)
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ShadowOffset, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ShadowOffset_MINVALUE, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ShadowOffset_MAXVALUE, value)
        End Set
    End Property
    Public ReadOnly Property GraficiSottotitoloShadowOffset_MinValue As Short
        Get
            GraficiSottotitoloShadowOffset_MinValue = REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ShadowOffset_MINVALUE
        End Get
    End Property
    Public ReadOnly Property GraficiSottotitoloShadowOffset_MaxValue As Short
        Get
            GraficiSottotitoloShadowOffset_MaxValue = REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ShadowOffset_MAXVALUE
        End Get
    End Property
    ''' <summary>
    ''' Subtitle border width, stored as a DWORD in the SOTTOTITOLO subkey and exposed as a Short.
    ''' Its read and write receive the same MINVALUE and MAXVALUE constants.
    ''' </summary>
    Public Property GraficiSottotitoloBorderWidth As Short
        Get
            GraficiSottotitoloBorderWidth = ModuloChiaviRegistro.LeggiValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderWidth, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderWidth_DEFAULT, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderWidth_MINVALUE, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderWidth_MAXVALUE)
        End Get
        Set(ByVal value As Short)
            ModuloChiaviRegistro.ScriviValoreDWORD(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderWidth, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderWidth_MINVALUE, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderWidth_MAXVALUE, value)
        End Set
    End Property
    ''' <summary>
    ''' Lower bound passed to the read and write of GraficiSottotitoloBorderWidth.
    ''' </summary>
    Public ReadOnly Property GraficiSottotitoloBorderWidth_MinValue As Short
        Get
            GraficiSottotitoloBorderWidth_MinValue = REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderWidth_MINVALUE
        End Get
    End Property
    ''' <summary>
    ''' Upper bound passed to the read and write of GraficiSottotitoloBorderWidth.
    ''' </summary>
    Public ReadOnly Property GraficiSottotitoloBorderWidth_MaxValue As Short
        Get
            GraficiSottotitoloBorderWidth_MaxValue = REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_BorderWidth_MAXVALUE
        End Get
    End Property
    ''' <summary>
    ''' Subtitle text color. Unlike the chart colors, it has no separate transparency property, so
    ''' for a custom color any alpha is carried only inside the hex name written by the setter.
    ''' </summary>
    Public Property GraficiSottotitoloForeColor As System.Drawing.Color
        Get
            Dim s As String = ""

            s = ModuloChiaviRegistro.LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ForeColor, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ForeColor_DEFAULT.Name)

            Try
                GraficiSottotitoloForeColor = ColoreDaNome(s)
            Catch ex As Exception
                GraficiSottotitoloForeColor = REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ForeColor_DEFAULT
            End Try
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' Writes value.Name to the SOTTOTITOLO subkey. Reading it back depends on ColoreDaNome
            ' accepting the name, otherwise the getter returns the ForeColor default.
            ModuloChiaviRegistro.ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, ModuloChiaviRegistro.REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_GRAFICI_SOTTOTITOLO, REGISTRY_VALUE_GRAFICI_SOTTOTITOLO_ForeColor, value.Name)
        End Set
    End Property

End Class
