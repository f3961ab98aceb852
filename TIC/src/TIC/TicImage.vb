Imports System.Drawing.Imaging
Imports Utilities
Imports Utilities.Conversion.DataType
Imports System.Runtime.InteropServices
Imports TicControlLibrary

Namespace TIC
''' <summary>
''' Holds one camera picture as three byte lists: the 36 header bytes, 76,800 temperature bytes and
''' 76,800 picture bytes, one of each per pixel of a 320x240 frame. It also holds the colour theme
''' used to render them.
''' </summary>
Public Class TicImage

    Public Const CURRENT_ISSUE_MAJOR As Integer = 0         'Always start from 0
    Public Const CURRENT_ISSUE_MINOR As Integer = 2         'Always start from 0

    Private Const PALETTE_TYPE_LENGTH As Integer = 2        'Palette type and issue number are both sent in 2 Bytes
    ''' <summary>
    ''' File layout, as written by save and read by initialiseFileData: byte 0 holds the issue, byte
    ''' 1 the palette, then 36 header bytes, 76,800 temperature bytes and 76,800 picture bytes. That
    ''' is 2 + 36 + 153,600 = 153,638 bytes.
    ''' </summary>
    Private Const HEADER_LENGTH As Integer = 36         'A header is followed by 76,800 temperature bytes and 76,800 picture bytes to complete the complete image
    Private Const TEMPERATURE_DATA_LENGTH As Integer = 76800
    Private Const PICTURE_DATA_LENGTH As Integer = 76800

    Private m_issuenumMajor As Integer
    Private m_issuenumMinor As Integer
    Private m_name As String
    Private m_filePath As String = String.Empty
    Private m_temperatureData As New ArrayList
    Private m_pictureData As New ArrayList
    Private m_rawHeader As New ArrayList
    Private m_image As Image
    Private m_heatmarkerImage As Image
    Private m_header As TicImageHeader
    Private m_palette As ColourPalette.COLOUR_THEMES


    'Construct TIC Image Object from a serial image download
    Public Sub New(ByRef payload As ArrayList)
        m_issuenumMajor = CURRENT_ISSUE_MAJOR
        m_issuenumMinor = CURRENT_ISSUE_MINOR
        ' The payload has to be split first, because createImage and TicImageHeader both read the
        ' lists it fills.
        initialiseCameraData(payload)
        Me.m_image = createImage(m_pictureData, New Size(320, 240))
        m_header = New TicImageHeader(Me.m_rawHeader)
        m_palette = ColourPalette.COLOUR_THEMES.GREYSCALE_WHITEHOT
    End Sub

    'Construct TIC Image Object from a file
    Public Sub New(ByVal filePath As String)
        ' The issue number and palette come from the first two bytes of the file, not from the
        ' constants used for camera downloads.
        m_filePath = filePath
        initialiseFileData(filePath)            'Initialises temperature data and picture data. 
        m_name = ExtractFileName(filePath)
        Me.m_image = createImage(m_pictureData, New Size(320, 240))
        m_header = New TicImageHeader(Me.m_rawHeader)
    End Sub

    'Clears all image related objects, releasing the memory used resources
    Public Sub clear()
        ' After this call m_image is disposed, so the image accessors must not be used on this
        ' object again.
        Me.m_image.Dispose()
        m_pictureData.Clear()
        m_rawHeader.Clear()
        m_temperatureData.Clear()
    End Sub

    'Settor and Gettor for image file name.
    Public Property Name() As String
        Get
            Return m_name
        End Get
        Set(ByVal value As String)
            m_name = value
        End Set
    End Property

    'Accessor for issue Number 
    Public ReadOnly Property MajorIssue() As Integer
        Get
            Return m_issuenumMajor
        End Get
    End Property


    'Accessor for issue Number under two bytes notification
    Public ReadOnly Property MinorIssue() As Integer
        Get
            Return m_issuenumMinor
        End Get
    End Property


    Public ReadOnly Property FilePath() As String
        Get
            Return Me.m_filePath
        End Get
    End Property

    'Accessor for the Full colour (Palettised) image
    Public Property IndexedFormatImage() As Image
        Get
            ' Each call returns a new Bitmap that the caller owns and has to dispose.
            Return ImageScaledForDisplay(m_image)
        End Get
        Set(ByVal value As Image)
            Me.m_image = value
        End Set
    End Property


    'this routine will take the input (full size)image and return a scaled-down version for display purposes
    Private Function ImageScaledForDisplay(ByRef originalImage As Image) As Image

        'resize the image of the camera display
        Dim smallImage As Bitmap = New Bitmap(originalImage, 320, 240)

        ' The result is always 320x240, whatever size the source image is.
        Return smallImage

    End Function

    'Accessor for the heatmarker image
    Public ReadOnly Property HeatMarkerImage()
        Get
            ' This is only valid once a heatmarker palette has been applied through Palette, since
            ' that is the only place m_heatmarkerImage is built.
            Return ImageScaledForDisplay(m_heatmarkerImage)
        End Get
    End Property

    Public ReadOnly Property ImageforDisplay()
        Get
            ' Heatmarker themes render into a separate 24-bit image. All other themes go through
            ' the palette of the 8-bit image.
            If Me.Palette = ColourPalette.COLOUR_THEMES.HEATMARKER_RED Or Me.Palette = ColourPalette.COLOUR_THEMES.HEATMARKER_SOFTRED Then
                Return HeatMarkerImage()
            Else
                Return IndexedFormatImage()
            End If
        End Get
    End Property

    'Accessor for image header
    Public ReadOnly Property Header() As TicImageHeader
        Get
            Return m_header
        End Get
    End Property

    'Accessor for image raw temperature data
    Public ReadOnly Property Temperature() As ArrayList
        Get
            Return Me.m_temperatureData
        End Get
    End Property

    'Accessor for the TIC Image colour palette
    Public Property Palette() As ColourPalette.COLOUR_THEMES
        Get
            Return Me.m_palette
        End Get
        Set(ByVal value As ColourPalette.COLOUR_THEMES)
            Me.m_palette = value
            ' For heatmarker themes this also rebuilds m_heatmarkerImage from the temperature and
            ' picture lists, so those lists must already be filled.
            Me.m_image = applyPalette(Me.m_image, value)
        End Set
    End Property

    '21-02-2011, both the latest handset and the camera will use the HF colour-map when viewing 
    'Instamatic images from a Nightseeker unit
    '28.06.2010
    Private Function setSCremappedColourPalette(ByVal value As ColourPalette.COLOUR_THEMES) As ColourPalette.COLOUR_THEMES
        'this routine will set up an instamatic image according to 
        'the remapping table given in Jira issue STX-282
        '28.06.2010

        'when requesting the Nightseeker colour palette
        'use the Heatfinder colour palette instead
        '06.04.2011
        Select Case value
            ' Only one step is taken per call, so HALFCOLOUR becomes FULLCOLOUR1, not FULLCOLOUR3.
            ' Themes not listed come back unchanged.
            Case ColourPalette.COLOUR_THEMES.HEATFINDER_RED_WHITEHOT
                value = ColourPalette.COLOUR_THEMES.NIGHTSEEKER_RED_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.HEATFINDER_RED_BLACKHOT
                value = ColourPalette.COLOUR_THEMES.NIGHTSEEKER_RED_BLACKHOT
            Case ColourPalette.COLOUR_THEMES.HEATFINDER_SOFTRED_WHITEHOT
                value = ColourPalette.COLOUR_THEMES.NIGHTSEEKER_GREEN_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.HEATFINDER_SOFTRED_BLACKHOT
                value = ColourPalette.COLOUR_THEMES.NIGHTSEEKER_GREEN_BLACKHOT
            Case ColourPalette.COLOUR_THEMES.HEATMARKER_RED
                value = ColourPalette.COLOUR_THEMES.HEATFINDER_SOFTRED_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.HEATMARKER_SOFTRED
                value = ColourPalette.COLOUR_THEMES.HEATFINDER_SOFTRED_BLACKHOT
            Case ColourPalette.COLOUR_THEMES.HALFCOLOUR_WHITEHOT
                value = ColourPalette.COLOUR_THEMES.FULLCOLOUR1_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.FULLCOLOUR1_WHITEHOT
                value = ColourPalette.COLOUR_THEMES.FULLCOLOUR2_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.FULLCOLOUR2_WHITEHOT
                value = ColourPalette.COLOUR_THEMES.FULLCOLOUR3_WHITEHOT
        End Select
        Return value

    End Function

    '15.07.2010 this subroutine will assume that the m_palette variable contains the required sc-style colour palette
    '15-07-2010, this subrroutine will map the sc-style colour palette back the cc-styled colour palette and put
    'it back into the m_palette variable
    '21-02-2011, make the sub-routine check the firsttimepopup flag in the ColourBox. For firsttimePopup 
    'after SV bootload, we need to redisplay any instamatic images and colourbox image sizes etc without actually
    'turning them back to their heatmarker palettes so the ColourBox routine will reset the FirstTimePopup flag
    'every time an instamatic image is selected or deselected for a given colourbox image size. Once you have bootloaded
    'the camera and accepted the popup, the firstTimePopup flag is kept set so the ColourBox has to set it manually.
    'Then when the new ColourBox Image is set and this image is displayed, the application has to turn any instamatic images
    'back to heatmarker images and then still keep the firstTimePopup flag, this flag will be set to false when the image has
    'no instamatic image associated with it.


    Private Sub getSCremappedColourPalette()
        '15-07-2010, this subrroutine will map the sc-style colour palette back the cc-styled colour palette and put
        'it back into the m_palette variable

        'Always remap an sc-style colour palette back
        'to a cc-style colour palette for the m_palette variable
        '15.07.2010

        'always expect these colour palettes from an bootload from the SV bootloader but if one of the next
        'non-sc-styled colour palettes is found then this is a bug in the SV bootloader code
        ' (ie SC.112)
        '05.07.2010
        Select Case m_palette
            ' In the NIGHTSEEKER and FULLCOLOUR cases, the first test is always False inside its
            ' own case, so remapping depends only on firstTimePopUp. Like the forward mapping,
            ' this goes back one step per call.
            Case ColourPalette.COLOUR_THEMES.NIGHTSEEKER_RED_WHITEHOT
                If (Not m_palette = ColourPalette.COLOUR_THEMES.NIGHTSEEKER_RED_WHITEHOT) Or Utilities.TicBuild.colourBox.firstTimePopUp Then
                    m_palette = ColourPalette.COLOUR_THEMES.HEATFINDER_RED_WHITEHOT
                End If

            Case ColourPalette.COLOUR_THEMES.NIGHTSEEKER_RED_BLACKHOT
                If (Not m_palette = ColourPalette.COLOUR_THEMES.NIGHTSEEKER_RED_BLACKHOT) Or Utilities.TicBuild.colourBox.firstTimePopUp Then
                    m_palette = ColourPalette.COLOUR_THEMES.HEATFINDER_RED_BLACKHOT
                End If

            Case ColourPalette.COLOUR_THEMES.NIGHTSEEKER_GREEN_WHITEHOT
                If (Not m_palette = ColourPalette.COLOUR_THEMES.NIGHTSEEKER_GREEN_WHITEHOT) Or Utilities.TicBuild.colourBox.firstTimePopUp Then
                    m_palette = ColourPalette.COLOUR_THEMES.HEATFINDER_SOFTRED_WHITEHOT
                End If

            Case ColourPalette.COLOUR_THEMES.NIGHTSEEKER_GREEN_BLACKHOT
                If (Not m_palette = ColourPalette.COLOUR_THEMES.NIGHTSEEKER_GREEN_BLACKHOT) Or Utilities.TicBuild.colourBox.firstTimePopUp Then
                    m_palette = ColourPalette.COLOUR_THEMES.HEATFINDER_SOFTRED_BLACKHOT
                End If

            Case ColourPalette.COLOUR_THEMES.HEATFINDER_RED_WHITEHOT
                If (Not m_palette = ColourPalette.COLOUR_THEMES.HEATFINDER_SOFTRED_WHITEHOT) Or Utilities.TicBuild.colourBox.firstTimePopUp Then
                    m_palette = ColourPalette.COLOUR_THEMES.HEATMARKER_RED
                End If

            Case ColourPalette.COLOUR_THEMES.HEATFINDER_RED_BLACKHOT
                If (Not m_palette = ColourPalette.COLOUR_THEMES.HEATFINDER_SOFTRED_BLACKHOT) Or Utilities.TicBuild.colourBox.firstTimePopUp Then
                    m_palette = ColourPalette.COLOUR_THEMES.HEATMARKER_SOFTRED
                End If

            Case ColourPalette.COLOUR_THEMES.FULLCOLOUR1_WHITEHOT
                If (Not m_palette = ColourPalette.COLOUR_THEMES.FULLCOLOUR1_WHITEHOT) Or Utilities.TicBuild.colourBox.firstTimePopUp Then
                    m_palette = ColourPalette.COLOUR_THEMES.HALFCOLOUR_WHITEHOT
                End If

            Case ColourPalette.COLOUR_THEMES.FULLCOLOUR2_WHITEHOT
                If (Not m_palette = ColourPalette.COLOUR_THEMES.FULLCOLOUR2_WHITEHOT) Or Utilities.TicBuild.colourBox.firstTimePopUp Then
                    m_palette = ColourPalette.COLOUR_THEMES.FULLCOLOUR1_WHITEHOT
                End If

            Case ColourPalette.COLOUR_THEMES.FULLCOLOUR3_WHITEHOT
                If (Not m_palette = ColourPalette.COLOUR_THEMES.FULLCOLOUR3_WHITEHOT) Or Utilities.TicBuild.colourBox.firstTimePopUp Then
                    m_palette = ColourPalette.COLOUR_THEMES.FULLCOLOUR2_WHITEHOT
                End If

        End Select

    End Sub

    Private Function ExtractFileName(ByVal FullPath As String) As String
        Dim l_LastSlashPos As Integer
        Dim FileName As String = FullPath

        ' Example: "C:\pics\img01.bmp" gives "img01". The last four characters are always cut, so
        ' a name with no extension or a longer extension loses real characters. A path with no
        ' slash comes back unchanged.
        l_LastSlashPos = InStrRev(FullPath.Replace("/", "\"), "\")        'Locate the last slash in the full path

        'InStrRev return value starts from 1 while the index position starts from 0.
        '"InsStrRev" differs from that of the "index value"  
        If l_LastSlashPos > 0 Then
            FileName = Mid(FullPath, l_LastSlashPos + 1)     'After removing the first front part, return a full filename that has been appened with the file extension 
            FileName = Mid(FileName, 1, (FileName.Length - 4)) 'Removed the ".bmp" file extension name so that only file name is returned to user 
        End If

        Return FileName
    End Function

    'Initialise fields using data from serial port download
    Private Sub initialiseCameraData(ByRef payload As ArrayList)
        Dim i As Integer    'header array index 
        Dim A As Integer    'Serial image array index 

        ' The first 36 bytes are the header. After that the bytes alternate, starting with
        ' temperature at index 36. A full 153,636-byte payload gives 76,800 of each. A short
        ' payload gives shorter lists and leaves the missing pixels as zero.
        For i = 0 To payload.Count - 1
            A = i       'For better reading and representation wise, use A

            If A < HEADER_LENGTH Then
                m_rawHeader.Add(payload.Item(i))
            ElseIf i Mod 2 = 0 Then
                Me.m_temperatureData.Add(payload.Item(i))       'Add in even values into the temperature array
            Else
                Me.m_pictureData.Add(payload.Item(i))           'Add in odd values into the picture array
            End If

        Next

    End Sub

    'Initialise field from file data
    Private Sub initialiseFileData(ByVal filePath As String)
        Dim bmpImageObj As New Bitmap(filePath)
        Dim width As Integer = bmpImageObj.Width
        Dim height As Integer = bmpImageObj.Height
        Dim rect As New Rectangle(0, 0, width, height)

        'Format the bitmap data
        Dim bmpData As BitmapData = bmpImageObj.LockBits(rect, ImageLockMode.ReadOnly, bmpImageObj.PixelFormat)

        'Decide the picture size
        Dim ptr As IntPtr = bmpData.Scan0
        ' For the 240x641 8-bit bitmaps that save writes, both terms equal 153,840. The stride is
        ' 240, with no row padding.
        Dim pictureSize As Integer = Math.Min(width * height, Math.Abs(bmpData.Stride) * height)
        Dim fileBytes(pictureSize - 1) As Byte         'Name a byte array to fill the above array with the intended picture size. 


        'Copy bitmap data into a byte array 
        Marshal.Copy(ptr, fileBytes, 0, pictureSize)
        bmpImageObj.UnlockBits(bmpData)

        ' The high nibble of byte 0 is the major issue and the low nibble is the minor issue,
        ' matching the byte that save packs.
        m_issuenumMajor = getHiNibble(fileBytes(0))
        m_issuenumMinor = getLoNibble(fileBytes(0))

        m_palette = CType(fileBytes(1), ColourPalette.COLOUR_THEMES)

        For i As Integer = PALETTE_TYPE_LENGTH To fileBytes.Length - 1
            ' 38 is HEADER_LENGTH + PALETTE_TYPE_LENGTH, so the header is bytes 2 to 37.
            ' Temperature runs from 38 to 76,837 and picture from 76,838 to 153,637. The zero
            ' padding added by save is ignored.
            If i < 38 Then
                m_rawHeader.Add(fileBytes(i))
            ElseIf i >= HEADER_LENGTH + PALETTE_TYPE_LENGTH And i < TEMPERATURE_DATA_LENGTH + HEADER_LENGTH + PALETTE_TYPE_LENGTH Then
                m_temperatureData.Add(fileBytes(i))
            ElseIf i >= TEMPERATURE_DATA_LENGTH + HEADER_LENGTH + PALETTE_TYPE_LENGTH And i < (TEMPERATURE_DATA_LENGTH * 2) + HEADER_LENGTH + PALETTE_TYPE_LENGTH Then
                m_pictureData.Add(fileBytes(i))
            End If
        Next

        ' The lists already hold copies of the bytes, so the bitmap can be released here.
        bmpImageObj.Dispose()
    End Sub

    ''' <summary>
    ''' Copies payload bytes straight into the pixel buffer: one palette index per pixel for 8-bit,
    ''' or three bytes per pixel for 24-bit.
    ''' </summary>
    Private Function createImage(ByRef payload As ArrayList, ByVal size As Size, Optional ByVal heatMarker As Boolean = False) As Image

        'Create an 8-bit indexed image from the received image bytes in the payload, applying the required palette
        'If the heatmarker flag is set then create a 24-bit image instead and don't apply the palette at all
        'Finally unload the given payload into the newly created bitmap and then return it back as a .net Image

        Dim img As New Bitmap(size.Width, size.Height, PixelFormat.Format8bppIndexed)
        Dim bitMapImg As BitmapData
        Dim sizeIncrement As Integer        'Byte increment

        'a couple of corresponding pixel format values for
        'the bitmap as well as the heatmarker incrememnt
        Dim PixelFormatVal As PixelFormat

        If heatMarker = False Then
            sizeIncrement = 1
            PixelFormatVal = PixelFormat.Format8bppIndexed
        Else
            sizeIncrement = 3                       'Heatmarker colour palettes have 3 bytes per colour in the palette
            PixelFormatVal = PixelFormat.Format24bppRgb    'Heat marker 24-bit image
        End If

        img.Dispose()
        img = New Bitmap(size.Width, size.Height, PixelFormatVal)

        'Change the original x-greyscale LUT to full Power colour palette
        'always apply the required palette to any indexed image
        '05.07.2010
        If heatMarker = False Then
            ' The palette is applied before locking. With heatMarker True this step is skipped, so
            ' the heatmarker path in applyPalette, which calls back into createImage, cannot loop.
            img = CType(applyPalette(img, m_palette), Bitmap)
        End If

        'Get Bitmap data from memory
        bitMapImg = img.LockBits(New Rectangle(0, 0, size.Width, size.Height), ImageLockMode.ReadWrite, PixelFormatVal)
        Dim ptr As IntPtr = bitMapImg.Scan0
        ' Any payload bytes beyond the locked buffer are dropped. Bytes missing from a short
        ' payload leave those pixels at zero.
        Dim bufferLength As Integer = Math.Abs(bitMapImg.Stride) * size.Height
        ' Writes go by a flat byte index, so data lands row by row only when rows have no padding.
        ' 320, 960 (320 x 3) and 240 are all multiples of 4.
        bitMapImg.Stride = sizeIncrement * size.Width

        'Transfer the payload bytes into the bitmap data
        Dim dataindex As Integer = 0
        For Each value As Integer In payload
            If dataindex >= bufferLength Then
                Exit For
            End If
            ' Convert.ToByte throws OverflowException for any value outside 0 to 255.
            Marshal.WriteByte(ptr, dataindex, Convert.ToByte(value))
            dataindex += 1
        Next

        img.UnlockBits(bitMapImg)      'Release the image if not needed for system efficiency purpose
        Return img
    End Function

    'Reassign colour information to the original 8-bit greyscale image using the applied palette entry
    Private Function applyPalette(ByVal image As Image, ByVal palette As ColourPalette.COLOUR_THEMES) As Image
        Dim i As Integer
        ' Image.Palette returns a copy, so changes to cp only take effect when it is assigned back
        ' to the image.
        Dim cp As ColorPalette = image.Palette

        Dim heatmarkerLut As Integer()()

        Dim lut As Integer()
        '29 09 2009, if fill the image palette colours with BLACKHOT/WHITEHOT LUTs 
        '           then don't run the algorithm
        Select Case palette
            Case ColourPalette.COLOUR_THEMES.GREYSCALE_BLACKHOT
                lut = ColourPalette.LUT_GREYSCALE_BLACKHOT
            Case ColourPalette.COLOUR_THEMES.GREYSCALE_WHITEHOT
                lut = ColourPalette.LUT_GREYSCALE_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.HEATFINDER_RED_BLACKHOT
                lut = ColourPalette.LUT_HEATFINDER_RED_BLACKHOT
            Case ColourPalette.COLOUR_THEMES.HEATFINDER_RED_WHITEHOT
                lut = ColourPalette.LUT_HEATFINDER_RED_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.HEATFINDER_SOFTRED_BLACKHOT
                lut = ColourPalette.LUT_HEATFINDER_SOFTRED_BLACKHOT
            Case ColourPalette.COLOUR_THEMES.HEATFINDER_SOFTRED_WHITEHOT
                lut = ColourPalette.LUT_HEATFINDER_SOFTRED_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.HEATMARKER_RED
                heatmarkerLut = ColourPalette.LUT_HEATMARKER_RED
                lut = ColourPalette.LUT_GREYSCALE_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.HEATMARKER_SOFTRED
                heatmarkerLut = ColourPalette.LUT_HEATMARKER_SOFTRED
                lut = ColourPalette.LUT_GREYSCALE_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.GREENSCALE_WHITEHOT
                lut = ColourPalette.LUT_GREENSCALE_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.HALFCOLOUR_WHITEHOT
                lut = ColourPalette.LUT_HALFCOLOUR_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.FULLCOLOUR1_WHITEHOT
                lut = ColourPalette.LUT_FULLCOLOUR1_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.FULLCOLOUR2_WHITEHOT
                lut = ColourPalette.LUT_FULLCOLOUR2_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.FULLCOLOUR3_WHITEHOT
                lut = ColourPalette.LUT_FULLCOLOUR3_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.NIGHTSEEKER_RED_WHITEHOT
                lut = ColourPalette.LUT_NIGHTSEEKER_RED_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.NIGHTSEEKER_RED_BLACKHOT
                lut = ColourPalette.LUT_NIGHTSEEKER_RED_BLACKHOT
            Case ColourPalette.COLOUR_THEMES.NIGHTSEEKER_GREEN_WHITEHOT
                lut = ColourPalette.LUT_NIGHTSEEKER_GREEN_WHITEHOT
            Case ColourPalette.COLOUR_THEMES.NIGHTSEEKER_GREEN_BLACKHOT
                lut = ColourPalette.LUT_NIGHTSEEKER_GREEN_BLACKHOT

            ' For an unlisted theme the image comes back with its palette unchanged, since cp is
            ' never assigned back.
            Case Else
                'Apply the palette using an algorithm
                '29 09 2009, else apply the palette using an algorithm.

                For i = 0 To cp.Entries.Length - 1
                    cp.Entries(i) = Color.FromArgb(i, i, i)
                    Return image
                Next

        End Select

        ' On this path the 8-bit image keeps its previous palette. Display goes through
        ' m_heatmarkerImage instead.
        If palette = ColourPalette.COLOUR_THEMES.HEATMARKER_RED Or palette = ColourPalette.COLOUR_THEMES.HEATMARKER_SOFTRED Then
            'create a 24-bit heatmarker image
            Dim hminputPayload As New ArrayList
            Dim redIndex, greenIndex, blueIndex As Byte
            Dim temperatureValue As Object          'the pixel value depends on the temperature index
            Dim intDivisor As Object                'divide the picture byte by 4 to get the pixel value


            For i = 0 To Me.m_pictureData.Count - 1
                'from ThermalCaptureForm3.openFile routine, private image palette
                'form Delphi project, PL2000.pas

                intDivisor = m_pictureData.Item(i) >> 2
                temperatureValue = m_temperatureData.Item(i)

                'calculate the red/green/blue indexes
                redIndex = heatmarkerLut(CInt(temperatureValue))(CInt(intDivisor * 3))                'multiply intDivisor by 3 to get the red index
                greenIndex = heatmarkerLut(CInt(temperatureValue))(CInt((intDivisor * 3) + 1))        'an increment of one to get the green index
                blueIndex = heatmarkerLut(CInt(temperatureValue))(CInt((intDivisor * 3) + 2))         'and increment of two to get the blue index

                'shift each colour index left by two before dumping it into the payload for the new image!
                'note that these are all .NET bytes and not delphi Integers
                redIndex = redIndex << 2
                greenIndex = greenIndex << 2
                blueIndex = blueIndex << 2

                hminputPayload.Add(redIndex)
                hminputPayload.Add(greenIndex)
                hminputPayload.Add(blueIndex)

            Next

            ' 76,800 pixels x 3 bytes = 230,400 bytes, which exactly fills a 320x240 24-bit
            ' buffer.
            If m_heatmarkerImage IsNot Nothing Then m_heatmarkerImage.Dispose()
            m_heatMarkerImage = createImage(hminputPayload, New Size(320, 240), True)
        Else
            '29 09 2009, moved this block of code in here to avoid heatmarker artifacts!
            Dim z As Integer = 0
            For i = 0 To cp.Entries.Length - 1
                ' LUT triplets are stored blue, green, red, so they are reversed here to build
                ' each colour.
                cp.Entries(i) = Color.FromArgb(lut(z + 2), lut(z + 1), lut(z))
                z += 3
            Next
            image.Palette = cp
        End If

        Return image
    End Function

    'This method is prefered if the image is to use later with applypalette without losing of quality
    'this routine is now only called from the TicImageGallery editor routine - to create the heatmarker PBS image.
    '26-08-2010
    Public Sub save(ByVal filePath As String)
        Dim combinedHeader As ArrayList = New ArrayList()
        ' The current issue constants are always written here, not the issue read from a loaded
        ' file.
        combinedHeader.Add(getByte(CByte(CURRENT_ISSUE_MAJOR), CByte(CURRENT_ISSUE_MINOR)))       'Set first Byte as the issue number
        combinedHeader.Add(m_palette)
        Dim b As Integer
        For Each b In m_rawHeader
            combinedHeader.Add(b)
        Next
        For Each b In m_temperatureData
            combinedHeader.Add(b)
        Next
        For Each b In m_pictureData
            combinedHeader.Add(b)
        Next

        ' 202 zero bytes pad 153,638 up to 153,840 = 240 x 641, so the data exactly fills the
        ' bitmap created below.
        For index As Integer = 0 To 201 Step 1
            combinedHeader.Add(0)
        Next

        ' The bytes are stored as palette indices of an 8-bit BMP. m_palette only changes how the
        ' file looks in a viewer, not the data read back by initialiseFileData.
        Dim img As Image = CreateImage(combinedHeader, New Size(240, 641))
        img.Save(filePath, ImageFormat.Bmp)
        img.Dispose()
    End Sub

    'Allow user to open a bmp image in file
    Private Sub getBMP(ByVal filePath As String)
        ' This adds to m_pictureData without clearing it, so each call appends another full copy.
        Dim bmpImageObj As New Bitmap(filePath)
        Dim width As Integer = bmpImageObj.Width
        Dim height As Integer = bmpImageObj.Height
        Dim rect As New Rectangle(0, 0, width, height)

        'Format the bitmap data
        Dim bmpData As BitmapData = bmpImageObj.LockBits(rect, ImageLockMode.ReadOnly, bmpImageObj.PixelFormat)

        'Decide the picture size
        Dim ptr As IntPtr = bmpData.Scan0
        Dim pictureSize As Integer = Math.Min(width * height, Math.Abs(bmpData.Stride) * height)
        Dim fileBytes(pictureSize - 1) As Byte         'Name a byte array to fill the above array with the intended picture size. 


        'Copy bitmap data into a byte array 
        Marshal.Copy(ptr, fileBytes, 0, pictureSize)
        bmpImageObj.UnlockBits(bmpData)

        'Data has been put in a byte array at the decided size
        'Add to the existing ArrayList
        For i As Integer = 0 To fileBytes.Length - 1
            Me.m_pictureData.Add(fileBytes(i))          'Iterate the image attributes and add them into the image ArrayList 
        Next

    End Sub

    ''' <summary>
    ''' Builds a 360x320 export image with a border, the display image at (20,15) and a caption box
    ''' below it. The caller owns the returned image.
    ''' </summary>
    Public Function getImageforExport(ByVal text As String) As Image

        ' Create a new image to draw on
        Dim img As Image = New Bitmap(360, 320)
        Dim p As New Pen(Color.Black, 3)

        ' Create a graphic part to draw bitmaps 
        Dim g As Graphics = Graphics.FromImage(img)

        ' Fill the background image
        g.FillRectangle(Brushes.AliceBlue, 0, 0, 360, 320)
        g.DrawRectangle(p, 0, 0, 360, 320)

        ' Draw the screen image 
        Dim displayImage As Image = Me.ImageforDisplay
        g.DrawImage(displayImage, 20, 15)

        'Draw the corresponding text
        Dim strFormat As StringFormat = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
        strFormat.Alignment = StringAlignment.Near             'Align along the X-Axis         
        strFormat.LineAlignment = StringAlignment.Near         'Align along the Y-Axis

        ' The display image ends at y = 255. The caption box runs from y = 260 to 330, so text
        ' below y = 320 is cut off by the canvas.
        Dim captionFont As New Font("Arial", 8, GraphicsUnit.Point)
        g.DrawString(text, captionFont, Brushes.Black, New RectangleF(20, 260, 180, 70), strFormat)

        g.Dispose()
        displayImage.Dispose()
        captionFont.Dispose()
        p.Dispose()
        Return img
    End Function

End Class
End Namespace
