' Holds a camera's display options and feature authorisations and converts them to and from a flat
' nine-entry configuration list. compile writes the scalar settings first and then packs groups of
' Booleans into bit-flag bytes; parse reads the same positions back, so the two methods must keep
' an identical layout. Between a parse and a compile, callers read and change the shared fields
' through the public properties. Helper functions return localised names for the text colour and
' the chosen palette, and two private functions remap palette values in opposite directions.
Imports System
Imports System.Data
Imports System.Math
Imports System.Text
Imports System.Resources

Namespace TIC
Public Class DisplaySettings

#Region "Constants"
    ''' <summary>
    ''' Looks up localised strings in the "TIC.LanguageStrings" resources of the assembly that
    ''' contains gui; only getTextColourString uses it here.
    ''' </summary>
    Private LocRM As New ResourceManager("TIC.LanguageStrings", GetType(gui).Assembly)

    ''' <summary>
    ''' Single-bit masks, 2 to the power n, used by compile to set flag bits and by parse to test
    ''' them. A byte's eight flags map to BIT_0 through BIT_7.
    ''' </summary>
    Const BIT_0 As Double = 1
    Const BIT_1 As Double = 2
    Const BIT_2 As Double = 4
    Const BIT_3 As Double = 8
    Const BIT_4 As Double = 16
    Const BIT_5 As Double = 32
    Const BIT_6 As Double = 64
    Const BIT_7 As Double = 128

#End Region


#Region "Public Functions"

    ''' <summary>
    ''' public compile function: Builds the configuration block values.
    ''' </summary>
    ''' <returns> array list of config block values  </returns>
    Public Function compile() As ArrayList

        ' byte0 and byte1 hold the two authorisation bytes, which go to list indexes 6 and 8.
        Dim byte0, byte1 As Byte
        Dim xList As New ArrayList

        xList.Add(m_chosenPalette) ' needed for earlier versions of camera firmware (pre 1.2.x)
        ' Index 1 is the language, index 2 the brightness and index 3 the temperature units. They
        ' are added unchanged, with no range check.
        xList.Add(m_cameraLanguage)
        xList.Add(m_brightness)
        xList.Add(m_tempUnits)
        Dim b4 As Byte = 0

        ' Each line ORs in one bit when its flag is set. For example, zoomX2 on, spot sensor on
        ' and black text, with everything else off, give 1 + 4 + 128 = 133 at index 4.
        b4 = b4 Or (IIf(m_zoomX2 = True, BIT_0, 0))
        b4 = b4 Or (IIf(m_zoomX4 = True, BIT_1, 0))
        b4 = b4 Or (IIf(m_spotSensor = True, BIT_2, 0))
        b4 = b4 Or (IIf(m_ambientSensor = True, BIT_3, 0))
        b4 = b4 Or (IIf(m_tempBar = True, BIT_4, 0))
        b4 = b4 Or (IIf(m_dateTime = True, BIT_5, 0))
        b4 = b4 Or (IIf(m_customSplash = True, BIT_6, 0))
        ' Bit 7 is set only for BLACK text; any other colour leaves it clear, and parse reads a
        ' clear bit as WHITE.
        b4 = b4 Or (IIf(m_textColour = COLOUR.BLACK, BIT_7, 0))

        xList.Add(b4)

        Dim b5 As Byte = 0


        ' Index 5 uses only bits 0 to 2; its upper five bits are always zero.
        b5 = b5 Or (IIf(m_dateFormatGB = True, BIT_0, 0))
        b5 = b5 Or (IIf(m_ModeSymbolVisible = True, BIT_1, 0))
        b5 = b5 Or (IIf(m_ButtonMenu = True, BIT_2, 0))


        xList.Add(b5)


        byte0 = 0


        ' Index 6 packs the first eight authorisation flags. Their bit order must match the tests
        ' in parse.
        byte0 = byte0 Or (IIf(m_zoomX2Authorisation = True, BIT_0, 0))
        byte0 = byte0 Or (IIf(m_zoomX4Authorisation = True, BIT_1, 0))
        byte0 = byte0 Or (IIf(m_spotSensorAuthorisation = True, BIT_2, 0))
        byte0 = byte0 Or (IIf(m_ambientSensorAuthorisation = True, BIT_3, 0))
        byte0 = byte0 Or (IIf(m_dateTimeAuthorisation = True, BIT_4, 0))
        byte0 = byte0 Or (IIf(m_modeAuthorisation = True, BIT_5, 0))
        byte0 = byte0 Or (IIf(m_IRColourSchemeAuthorisation = True, BIT_6, 0))
        byte0 = byte0 Or (IIf(m_IRimageScrollAuthorisation = True, BIT_7, 0))

        xList.Add(byte0)

        ' Index 7 is always written as zero and parse never reads it. It keeps the second
        ' authorisation byte at index 8, so removing it would shift that byte and break parse.
        xList.Add(0)

        byte1 = 0

        ' Bits 0 to 4 hold named authorisations and bits 5 to 7 hold the spare flags. All eight
        ' are written, so the spares round-trip through parse unchanged.
        byte1 = byte1 Or (IIf(m_ZoomImageScrollAuthorisation = True, BIT_0, 0))
        byte1 = byte1 Or (IIf(m_ButtonMenuAuthorisation = True, BIT_1, 0))
        byte1 = byte1 Or (IIf(m_9HzOperationAuthorisation = True, BIT_2, 0))
        byte1 = byte1 Or (IIf(m_DEMOMODEAuthorisation = True, BIT_3, 0))
        byte1 = byte1 Or (IIf(m_P7040CameraAuthorisation = True, BIT_4, 0))
        byte1 = byte1 Or (IIf(m_Spare5Authorisation = True, BIT_5, 0))
        byte1 = byte1 Or (IIf(m_Spare6Authorisation = True, BIT_6, 0))
        byte1 = byte1 Or (IIf(m_Spare7Authorisation = True, BIT_7, 0))

        xList.Add(byte1)

        ' The result always has nine entries, ordered by index 0 to 8 as parse expects.
        compile = xList

    End Function

    ''' <summary>
    ''' Loads every field from a list laid out as compile produces it. The list must have at least
    ''' nine entries because index 8 is read, and a shorter ArrayList makes the indexer throw. Index
    ''' 7 is skipped.
    ''' </summary>
    Public Sub parse(ByVal dataList As ArrayList)
        m_chosenPalette = dataList(0)
        ' Relies on the enum's numeric order: any palette value above FULLCOLOUR3_WHITEHOT is
        ' replaced with GREYSCALE_WHITEHOT, and lower values are kept as given.
        If m_chosenPalette > ColourPalette.COLOUR_THEMES.FULLCOLOUR3_WHITEHOT Then
            m_chosenPalette = ColourPalette.COLOUR_THEMES.GREYSCALE_WHITEHOT
        End If
        m_cameraLanguage = dataList(1)
        m_brightness = dataList(2)
        m_tempUnits = dataList(3)
        ' Each flag is true when its mask bit is set in the byte. For example, 133 at index 4 sets
        ' zoomX2, spotSensor and BLACK text and clears the rest.
        m_zoomX2 = IIf((dataList(4) And BIT_0) = BIT_0, True, False)
        m_zoomX4 = IIf((dataList(4) And BIT_1) = BIT_1, True, False)
        m_spotSensor = IIf((dataList(4) And BIT_2) = BIT_2, True, False)
        m_ambientSensor = IIf((dataList(4) And BIT_3) = BIT_3, True, False)
        m_tempBar = IIf((dataList(4) And BIT_4) = BIT_4, True, False)
        m_dateTime = IIf((dataList(4) And BIT_5) = BIT_5, True, False)
        m_customSplash = IIf((dataList(4) And BIT_6) = BIT_6, True, False)
        ' Bit 7 picks BLACK when set and WHITE when clear, mirroring compile.
        m_textColour = IIf((dataList(4) And BIT_7) = BIT_7, COLOUR.BLACK, COLOUR.WHITE)
        m_dateFormatGB = IIf((dataList(5) And BIT_0) = BIT_0, True, False)
        m_ModeSymbolVisible = IIf((dataList(5) And BIT_1) = BIT_1, True, False)
        m_ButtonMenu = IIf((dataList(5) And BIT_2) = BIT_2, True, False)
        m_zoomX2Authorisation = IIf((dataList(6) And BIT_0) = BIT_0, True, False)
        m_zoomX4Authorisation = IIf((dataList(6) And BIT_1) = BIT_1, True, False)
        m_spotSensorAuthorisation = IIf((dataList(6) And BIT_2) = BIT_2, True, False)
        m_ambientSensorAuthorisation = IIf((dataList(6) And BIT_3) = BIT_3, True, False)
        m_dateTimeAuthorisation = IIf((dataList(6) And BIT_4) = BIT_4, True, False)
        m_modeAuthorisation = IIf((dataList(6) And BIT_5) = BIT_5, True, False)
        m_IRColourSchemeAuthorisation = IIf((dataList(6) And BIT_6) = BIT_6, True, False)
        m_IRimageScrollAuthorisation = IIf((dataList(6) And BIT_7) = BIT_7, True, False)

        ' Index 8 carries the second group of authorisations, in the same bit order compile uses
        ' for byte1.
        m_ZoomImageScrollAuthorisation = IIf((dataList(8) And BIT_0) = BIT_0, True, False)
        m_ButtonMenuAuthorisation = IIf((dataList(8) And BIT_1) = BIT_1, True, False)
        m_9HzOperationAuthorisation = IIf((dataList(8) And BIT_2) = BIT_2, True, False)
        m_DEMOMODEAuthorisation = IIf((dataList(8) And BIT_3) = BIT_3, True, False)
        m_P7040CameraAuthorisation = IIf((dataList(8) And BIT_4) = BIT_4, True, False)
        m_Spare5Authorisation = IIf((dataList(8) And BIT_5) = BIT_5, True, False)
        m_Spare6Authorisation = IIf((dataList(8) And BIT_6) = BIT_6, True, False)
        m_Spare7Authorisation = IIf((dataList(8) And BIT_7) = BIT_7, True, False)

    End Sub

    ''' <summary>
    ''' Text colour is stored as bit 7 of index 4, not as its own entry.
    ''' </summary>
    Public Enum COLOUR As Integer
        WHITE = 0
        BLACK = 1
    End Enum

    ''' <summary>
    ''' Stored unchanged at index 3 of the configuration list.
    ''' </summary>
    Public Enum TEMP_UNITS As Integer
        FAHRENHEIT = 0
        CENTIGRADE = 1
    End Enum

    ''' <summary>
    ''' Stored unchanged at index 1 of the configuration list.
    ''' </summary>
    Public Enum CAMERA_LANGUAGES As Integer
        ENGLISH = 0
        FRENCH = 1
        GERMAN = 2
        OTHER = 3
    End Enum

    ''' <summary>
    ''' Returns the localised name for WHITE or BLACK. For any other value no branch runs, so the
    ''' function returns Nothing.
    ''' </summary>
    Public Function getTextColourString(ByVal col As COLOUR) As String
        Select Case col
            Case COLOUR.WHITE : getTextColourString = LocRM.GetString("TextColourWhite")
            Case COLOUR.BLACK : getTextColourString = LocRM.GetString("TextColourBlack")
        End Select
    End Function


    ''' <summary>
    ''' Creates a fresh ColourPalette on each call and passes it the current palette, so the name
    ''' follows the palette as it stands, including any clamping done by parse.
    ''' </summary>
    Public Function getColourThemeString() As String
        Dim ctb As New ColourPalette
        getColourThemeString = ctb.getColourThemeString(m_chosenPalette)
    End Function


#End Region

#Region "SC Compatibility Functions"

    ''' <summary>
    ''' Maps nine palette values one step forward and returns every other value unchanged. Only one
    ''' branch runs, so a value moves one step, not along a chain: HALFCOLOUR_WHITEHOT becomes
    ''' FULLCOLOUR1_WHITEHOT, not FULLCOLOUR3_WHITEHOT.
    ''' </summary>
    Private Function setSCremappedColourPalette(ByVal value As _
                        ColourPalette.COLOUR_THEMES) As ColourPalette.COLOUR_THEMES

        Select Case value
            Case ColourPalette.COLOUR_THEMES.HEATMARKER_RED
                value = ColourPalette.COLOUR_THEMES.HEATFINDER_SOFTRED_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.HEATMARKER_SOFTRED
                value = ColourPalette.COLOUR_THEMES.HEATFINDER_SOFTRED_BLACKHOT
            Case ColourPalette.COLOUR_THEMES.HEATFINDER_RED_WHITEHOT
                value = ColourPalette.COLOUR_THEMES.NIGHTSEEKER_RED_BLACKHOT
            Case ColourPalette.COLOUR_THEMES.HEATFINDER_RED_BLACKHOT
                value = ColourPalette.COLOUR_THEMES.NIGHTSEEKER_GREEN_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.HEATFINDER_SOFTRED_WHITEHOT
                value = ColourPalette.COLOUR_THEMES.GREENSCALE_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.HEATFINDER_SOFTRED_BLACKHOT
                value = ColourPalette.COLOUR_THEMES.NIGHTSEEKER_RED_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.HALFCOLOUR_WHITEHOT
                value = ColourPalette.COLOUR_THEMES.FULLCOLOUR1_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.FULLCOLOUR1_WHITEHOT
                value = ColourPalette.COLOUR_THEMES.FULLCOLOUR2_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.FULLCOLOUR2_WHITEHOT
                value = ColourPalette.COLOUR_THEMES.FULLCOLOUR3_WHITEHOT
        End Select
        setSCremappedColourPalette = value
    End Function

    ''' <summary>
    ''' Reverses the forward mapping in place on m_chosenPalette. For each of the nine cases it
    ''' restores the input, so FULLCOLOUR2_WHITEHOT maps forward to FULLCOLOUR3_WHITEHOT and this
    ''' brings it back to FULLCOLOUR2_WHITEHOT. Unlisted values are left unchanged.
    ''' </summary>
    Private Sub getSCremappedColourPalette()
        Select Case m_chosenPalette
            Case ColourPalette.COLOUR_THEMES.HEATFINDER_SOFTRED_WHITEHOT
                m_chosenPalette = ColourPalette.COLOUR_THEMES.HEATMARKER_RED
            Case ColourPalette.COLOUR_THEMES.HEATFINDER_SOFTRED_BLACKHOT
                m_chosenPalette = ColourPalette.COLOUR_THEMES.HEATMARKER_SOFTRED
            Case ColourPalette.COLOUR_THEMES.NIGHTSEEKER_RED_BLACKHOT
                m_chosenPalette = ColourPalette.COLOUR_THEMES.HEATFINDER_RED_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.NIGHTSEEKER_GREEN_WHITEHOT
                m_chosenPalette = ColourPalette.COLOUR_THEMES.HEATFINDER_RED_BLACKHOT
            Case ColourPalette.COLOUR_THEMES.GREENSCALE_WHITEHOT
                m_chosenPalette = ColourPalette.COLOUR_THEMES.HEATFINDER_SOFTRED_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.NIGHTSEEKER_RED_WHITEHOT
                m_chosenPalette = ColourPalette.COLOUR_THEMES.HEATFINDER_SOFTRED_BLACKHOT

            Case ColourPalette.COLOUR_THEMES.FULLCOLOUR1_WHITEHOT
                m_chosenPalette = ColourPalette.COLOUR_THEMES.HALFCOLOUR_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.FULLCOLOUR2_WHITEHOT
                m_chosenPalette = ColourPalette.COLOUR_THEMES.FULLCOLOUR1_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.FULLCOLOUR3_WHITEHOT
                m_chosenPalette = ColourPalette.COLOUR_THEMES.FULLCOLOUR2_WHITEHOT
        End Select
    End Sub


#End Region

#Region "Data elements"
    ''' <summary>
    ''' Encoded as bit 7 of index 4, not stored as a list entry.
    ''' </summary>
    Dim m_textColour As COLOUR

    ''' <summary>
    ''' Written as index 0. parse clamps out-of-range values, but the ColourTheme setter does not.
    ''' </summary>
    Dim m_chosenPalette As ColourPalette.COLOUR_THEMES
    ''' <summary>
    ''' Copied as-is into index 2; nothing in this class limits its range.
    ''' </summary>
    Dim m_brightness As Int32
    Dim m_tempUnits As TEMP_UNITS
    Dim m_cameraLanguage As CAMERA_LANGUAGES
    ''' <summary>
    ''' The flags from here to m_ModeSymbolVisible are packed into indexes 4 and 5.
    ''' </summary>
    Dim m_zoomX2 As Boolean
    Dim m_zoomX4 As Boolean
    Dim m_ButtonMenu As Boolean
    Dim m_spotSensor As Boolean
    Dim m_ambientSensor As Boolean

    Dim m_tempBar As Boolean
    Dim m_dateTime As Boolean
    Dim m_customSplash As Boolean
    Dim m_dateFormatGB As Boolean
    Dim m_ModeSymbolVisible As Boolean


    ''' <summary>
    ''' These eight flags form the byte at index 6, in declaration order from bit 0 to bit 7.
    ''' </summary>
    Dim m_zoomX2Authorisation As Boolean
    Dim m_zoomX4Authorisation As Boolean
    Dim m_spotSensorAuthorisation As Boolean
    Dim m_ambientSensorAuthorisation As Boolean
    Dim m_dateTimeAuthorisation As Boolean
    Dim m_modeAuthorisation As Boolean
    Dim m_IRColourSchemeAuthorisation As Boolean
    Dim m_IRimageScrollAuthorisation As Boolean

    ''' <summary>
    ''' These five and the three spares below form the byte at index 8, from bit 0 to bit 7.
    ''' </summary>
    Dim m_ZoomImageScrollAuthorisation As Boolean
    Dim m_ButtonMenuAuthorisation As Boolean
    Dim m_9HzOperationAuthorisation As Boolean
    Dim m_DEMOMODEAuthorisation As Boolean
    Dim m_P7040CameraAuthorisation As Boolean

    Dim m_Spare5Authorisation As Boolean
    Dim m_Spare6Authorisation As Boolean
    Dim m_Spare7Authorisation As Boolean

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Accepts any value without the clamp that parse applies, and compile writes it as given.
    ''' </summary>
    Public Property ColourTheme() As ColourPalette.COLOUR_THEMES
        Get
            Return m_chosenPalette
        End Get
        Set(ByVal value As ColourPalette.COLOUR_THEMES)
            m_chosenPalette = value
        End Set
    End Property

    ''' <summary>
    ''' No range check here or in compile; the value goes to index 2 unchanged.
    ''' </summary>
    Public Property Brightness() As Integer
        Get
            Return m_brightness
        End Get
        Set(ByVal value As Integer)
            m_brightness = value
        End Set
    End Property

    Public Property TempUnits() As TEMP_UNITS
        Get
            Return m_tempUnits
        End Get
        Set(ByVal value As TEMP_UNITS)
            m_tempUnits = value
        End Set
    End Property

    Public Property CameraLanguage() As CAMERA_LANGUAGES
        Get
            Return m_cameraLanguage
        End Get
        Set(ByVal value As CAMERA_LANGUAGES)
            m_cameraLanguage = value
        End Set
    End Property


    Public Property ZoomX2() As Boolean
        Get
            Return m_zoomX2
        End Get
        Set(ByVal value As Boolean)
            m_zoomX2 = value
        End Set
    End Property

    Public Property ZoomX4() As Boolean
        Get
            Return m_zoomX4
        End Get
        Set(ByVal value As Boolean)
            m_zoomX4 = value
        End Set
    End Property

    Public Property ButtonMenu() As Boolean
        Get
            Return m_ButtonMenu
        End Get
        Set(ByVal value As Boolean)
            m_ButtonMenu = value
        End Set
    End Property

    Public Property SpotSensor() As Boolean
        Get
            Return m_spotSensor
        End Get
        Set(ByVal value As Boolean)
            m_spotSensor = value
        End Set
    End Property

    Public Property AmbientSensor() As Boolean
        Get
            Return m_ambientSensor
        End Get
        Set(ByVal value As Boolean)
            m_ambientSensor = value
        End Set
    End Property

    Public Property TempBar() As Boolean
        Get
            Return m_tempBar
        End Get
        Set(ByVal value As Boolean)
            m_tempBar = value
        End Set
    End Property


    Public Property DateTime() As Boolean
        Get
            Return m_dateTime
        End Get
        Set(ByVal value As Boolean)
            m_dateTime = value
        End Set
    End Property


    Public Property CustomSplash() As Boolean
        Get
            Return m_customSplash
        End Get
        Set(ByVal value As Boolean)
            m_customSplash = value
        End Set
    End Property

    ''' <summary>
    ''' Shares its backing field with DateFormatUS, so setting either one changes the other.
    ''' </summary>
    Public Property DateFormatGB() As Boolean
        Get
            Return m_dateFormatGB
        End Get
        Set(ByVal value As Boolean)
            m_dateFormatGB = value
        End Set
    End Property

    ''' <summary>
    ''' Stores nothing of its own; it reads and writes the inverse of m_dateFormatGB. Setting it to
    ''' True makes DateFormatGB False and clears bit 0 of index 5.
    ''' </summary>
    Public Property DateFormatUS() As Boolean
        Get
            Return Not m_dateFormatGB
        End Get
        Set(ByVal value As Boolean)
            m_dateFormatGB = Not value
        End Set
    End Property


    ''' <summary>
    ''' Bit 1 of index 5.
    ''' </summary>
    Public Property ModeSymbolVisible() As Boolean
        Get
            Return m_ModeSymbolVisible
        End Get
        Set(ByVal value As Boolean)
            m_ModeSymbolVisible = value
        End Set
    End Property

    ''' <summary>
    ''' Only BLACK sets bit 7 in compile, and parse returns only BLACK or WHITE.
    ''' </summary>
    Public Property TextColour() As COLOUR
        Get
            Return m_textColour
        End Get
        Set(ByVal value As COLOUR)
            m_textColour = value
        End Set
    End Property

    Public Property ZoomX2Authorisation() As Boolean
        Get
            Return m_zoomX2Authorisation
        End Get
        Set(ByVal value As Boolean)
            m_zoomX2Authorisation = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by m_modeAuthorisation, which is bit 5 of index 6.
    ''' </summary>
    Public Property ModeSymbolAuthorisation() As Boolean
        Get
            Return m_modeAuthorisation
        End Get
        Set(ByVal value As Boolean)
            m_modeAuthorisation = value
        End Set
    End Property


    ''' <summary>
    ''' Bit 6 of index 6.
    ''' </summary>
    Public Property IRColourSchemeAuthorisation() As Boolean
        Get
            Return m_IRColourSchemeAuthorisation
        End Get
        Set(ByVal value As Boolean)
            m_IRColourSchemeAuthorisation = value
        End Set
    End Property

    ''' <summary>
    ''' Bit 7 of index 6, the highest bit of the first authorisation byte.
    ''' </summary>
    Public Property IRImageScrollAuthorisation() As Boolean
        Get
            Return m_IRimageScrollAuthorisation
        End Get
        Set(ByVal value As Boolean)
            m_IRimageScrollAuthorisation = value
        End Set
    End Property


    Public Property ZoomX4Authorisation() As Boolean
        Get
            Return m_zoomX4Authorisation
        End Get
        Set(ByVal value As Boolean)
            m_zoomX4Authorisation = value
        End Set
    End Property

    Public Property SpotSensorAuthorisation() As Boolean
        Get
            Return m_spotSensorAuthorisation
        End Get
        Set(ByVal value As Boolean)
            m_spotSensorAuthorisation = value
        End Set
    End Property

    Public Property AmbientSensorAuthorisation() As Boolean
        Get
            Return m_ambientSensorAuthorisation
        End Get
        Set(ByVal value As Boolean)
            m_ambientSensorAuthorisation = value
        End Set
    End Property

    Public Property DateTimeAuthorisation() As Boolean
        Get
            Return m_dateTimeAuthorisation
        End Get
        Set(ByVal value As Boolean)
            m_dateTimeAuthorisation = value
        End Set
    End Property


    ''' <summary>
    ''' Bit 0 of index 8.
    ''' </summary>
    Public Property ZoomImageScrollAuthorisation() As Boolean
        Get
            Return m_ZoomImageScrollAuthorisation
        End Get
        Set(ByVal value As Boolean)
            m_ZoomImageScrollAuthorisation = value
        End Set
    End Property

    Public Property ButtonMenuAuthorisation() As Boolean
        Get
            Return m_ButtonMenuAuthorisation
        End Get
        Set(ByVal value As Boolean)
            m_ButtonMenuAuthorisation = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by m_9HzOperationAuthorisation, which is bit 2 of index 8.
    ''' </summary>
    Public Property Camera9HzOperationAuthorisation() As Boolean
        Get
            Return m_9HzOperationAuthorisation
        End Get
        Set(ByVal value As Boolean)
            m_9HzOperationAuthorisation = value
        End Set
    End Property

    ''' <summary>
    ''' Bit 3 of index 8.
    ''' </summary>
    Public Property DEMOMODEAuthorisation() As Boolean
        Get
            Return m_DEMOMODEAuthorisation
        End Get
        Set(ByVal value As Boolean)
            m_DEMOMODEAuthorisation = value
        End Set
    End Property

    ''' <summary>
    ''' Bit 4 of index 8.
    ''' </summary>
    Public Property P7040CameraAuthorisation() As Boolean
        Get
            Return m_P7040CameraAuthorisation
        End Get
        Set(ByVal value As Boolean)
            m_P7040CameraAuthorisation = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Bit 5 of index 8. It is kept through parse and compile even though no other setting here
    ''' uses it.
    ''' </summary>
    Public Property Spare5Authorisation() As Boolean
        Get
            Return m_Spare5Authorisation
        End Get
        Set(ByVal value As Boolean)
            m_Spare5Authorisation = value
        End Set
    End Property
    ''' <summary>
    ''' Bit 6 of index 8.
    ''' </summary>
    Public Property Spare6Authorisation() As Boolean
        Get
            Return m_Spare6Authorisation
        End Get
        Set(ByVal value As Boolean)
            m_Spare6Authorisation = value
        End Set
    End Property
    ''' <summary>
    ''' Bit 7 of index 8, the highest bit of the second authorisation byte.
    ''' </summary>
    Public Property Spare7Authorisation() As Boolean
        Get
            Return m_Spare7Authorisation
        End Get
        Set(ByVal value As Boolean)
            m_Spare7Authorisation = value
        End Set
    End Property
End Class
End Namespace
