Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.Codecs

''' <summary>
''' Modal picker for one new tag. The caller reads TagKey and TagValue after the dialog closes with
''' OK.
''' </summary>
Public Class AddNewTagDialog

    Dim addingToExif As Boolean

    Public Sub New(ByVal addToExif As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        FillExifIptcKeys()

        ' TagKey reads this field later to pick the array. It has to match the flag used to fill
        ' the combo, or the selected index would map into the wrong list.
        addingToExif = addToExif
        FillComboBox(addingToExif)
    End Sub

    ''' <summary>
    ''' Shared, so every dialog instance uses the same two arrays. The bounds are upper indices: 129
    ''' gives 130 EXIF slots (0 to 129) and 18 gives 19 IPTC slots. Adding a key without raising the
    ''' bound throws IndexOutOfRangeException.
    ''' </summary>
    Private Shared exifKeys(129) As Long, iptcKeys(18) As Long

    ''' <summary>
    ''' Array position is the contract here. Combo item i is built from slot i, and TagKey maps the
    ''' selected index back through the same slot. Reordering a line changes both together, but
    ''' every slot up to the bound must be set. An unset slot stays 0 and is still listed.
    ''' </summary>
    Public Sub FillExifIptcKeys()
        exifKeys(0) = ExifDictionary.ApertureValue
        exifKeys(1) = ExifDictionary.ImageWidth
        exifKeys(2) = ExifDictionary.ImageLength
        exifKeys(3) = ExifDictionary.BitsPerSample
        exifKeys(4) = ExifDictionary.Compression
        exifKeys(5) = ExifDictionary.PhotometricInterpretation
        exifKeys(6) = ExifDictionary.Orientation
        exifKeys(7) = ExifDictionary.SamplesPerPixel
        exifKeys(8) = ExifDictionary.PlanarConfiguration
        exifKeys(9) = ExifDictionary.YCbCrSubSampling
        exifKeys(10) = ExifDictionary.YCbCrPositioning
        exifKeys(11) = ExifDictionary.XResolution
        exifKeys(12) = ExifDictionary.YResolution
        exifKeys(13) = ExifDictionary.ResolutionUnit
        exifKeys(14) = ExifDictionary.StripOffsets
        exifKeys(15) = ExifDictionary.RowsPerStrip
        exifKeys(16) = ExifDictionary.StripByteCounts
        exifKeys(17) = ExifDictionary.TransferFunction
        exifKeys(18) = ExifDictionary.WhitePoint
        exifKeys(19) = ExifDictionary.PrimaryChromaticities
        exifKeys(20) = ExifDictionary.YCbCrCoefficients
        exifKeys(21) = ExifDictionary.ReferenceBlackWhite
        exifKeys(22) = ExifDictionary.DateTime
        exifKeys(23) = ExifDictionary.ImageDescription
        exifKeys(24) = ExifDictionary.Make
        exifKeys(25) = ExifDictionary.Model
        exifKeys(26) = ExifDictionary.Software
        exifKeys(27) = ExifDictionary.Artist
        exifKeys(28) = ExifDictionary.Copyright
        exifKeys(29) = ExifDictionary.InteroperabilityIndex
        exifKeys(30) = ExifDictionary.ExifVersion
        exifKeys(31) = ExifDictionary.FlashPixVersion
        exifKeys(32) = ExifDictionary.ColorSpace
        exifKeys(33) = ExifDictionary.ComponentsConfiguration
        exifKeys(34) = ExifDictionary.CompressedBitsPerPixel
        exifKeys(35) = ExifDictionary.PixelXDimension
        exifKeys(36) = ExifDictionary.PixelYDimension
        exifKeys(37) = ExifDictionary.MakerNote
        exifKeys(38) = ExifDictionary.UserComment
        exifKeys(39) = ExifDictionary.RelatedSoundFile
        exifKeys(40) = ExifDictionary.DateTimeOriginal
        exifKeys(41) = ExifDictionary.DateTimeDigitized
        exifKeys(42) = ExifDictionary.SubSecTime
        exifKeys(43) = ExifDictionary.SubSecTimeOriginal
        exifKeys(44) = ExifDictionary.SubSecTimeDigitized
        exifKeys(45) = ExifDictionary.ExposureTime
        exifKeys(46) = ExifDictionary.FNumber
        exifKeys(47) = ExifDictionary.ExposureProgram
        exifKeys(48) = ExifDictionary.SpectralSensitivity
        exifKeys(49) = ExifDictionary.IsoSpeedRatings
        exifKeys(50) = ExifDictionary.Oecf
        exifKeys(51) = ExifDictionary.ShutterSpeedValue
        exifKeys(52) = ExifDictionary.ApertureValue
        exifKeys(53) = ExifDictionary.BrightnessValue
        exifKeys(54) = ExifDictionary.ExposureBiasValue
        exifKeys(55) = ExifDictionary.MaxApertureValue
        exifKeys(56) = ExifDictionary.SubjectDistance
        exifKeys(57) = ExifDictionary.MeteringMode
        exifKeys(58) = ExifDictionary.LightSource
        exifKeys(59) = ExifDictionary.Flash
        exifKeys(60) = ExifDictionary.FocalLength
        exifKeys(61) = ExifDictionary.SubjectArea
        exifKeys(62) = ExifDictionary.FlashEnergy
        exifKeys(63) = ExifDictionary.SpatialFrequencyResponse
        exifKeys(64) = ExifDictionary.FocalPlaneXResolution
        exifKeys(65) = ExifDictionary.FocalPlaneYResolution
        exifKeys(66) = ExifDictionary.FocalPlaneResolutionUnit
        exifKeys(67) = ExifDictionary.SubjectLocation
        exifKeys(68) = ExifDictionary.ExposureIndex
        exifKeys(69) = ExifDictionary.SensingMethod
        exifKeys(70) = ExifDictionary.FileSource
        exifKeys(71) = ExifDictionary.SceneType
        exifKeys(72) = ExifDictionary.CfaPattern
        exifKeys(73) = ExifDictionary.CustomRendered
        exifKeys(74) = ExifDictionary.ExposureMode
        exifKeys(75) = ExifDictionary.WhiteBalance
        exifKeys(76) = ExifDictionary.DigitalZoomRatio
        exifKeys(77) = ExifDictionary.FocalLengthIn35mmFilm
        exifKeys(78) = ExifDictionary.SceneCaptureType
        exifKeys(79) = ExifDictionary.GainControl
        exifKeys(80) = ExifDictionary.Contrast
        exifKeys(81) = ExifDictionary.Saturation
        exifKeys(82) = ExifDictionary.Sharpness
        exifKeys(83) = ExifDictionary.DeviceSettingDescription
        exifKeys(84) = ExifDictionary.SubjectDistanceRange
        exifKeys(85) = ExifDictionary.ImageUniqueId
        exifKeys(86) = ExifDictionary.GpsVersionId
        exifKeys(87) = ExifDictionary.GpsLatitudeRef
        exifKeys(88) = ExifDictionary.GpsLatitude
        exifKeys(89) = ExifDictionary.GpsLongitudeRef
        exifKeys(90) = ExifDictionary.GpsLongitude
        exifKeys(91) = ExifDictionary.GpsAltitudeRef
        exifKeys(92) = ExifDictionary.GpsAltitude
        exifKeys(93) = ExifDictionary.GpsTimeStamp
        exifKeys(94) = ExifDictionary.GpsSatellites
        exifKeys(95) = ExifDictionary.GpsStatus
        exifKeys(96) = ExifDictionary.GpsMeasureMode
        exifKeys(97) = ExifDictionary.GpsDop
        exifKeys(98) = ExifDictionary.GpsSpeedRef
        exifKeys(99) = ExifDictionary.GpsSpeed
        exifKeys(100) = ExifDictionary.GpsTrackRef
        exifKeys(101) = ExifDictionary.GpsTrack
        exifKeys(102) = ExifDictionary.GpsImgDirectionRef
        exifKeys(103) = ExifDictionary.GpsImgDirection
        exifKeys(104) = ExifDictionary.GpsMapDatum
        exifKeys(105) = ExifDictionary.GpsDestLatitudeRef
        exifKeys(106) = ExifDictionary.GpsDestLatitude
        exifKeys(107) = ExifDictionary.GpsDestLongitudeRef
        exifKeys(108) = ExifDictionary.GpsDestLongitude
        exifKeys(109) = ExifDictionary.GpsDestBearingRef
        exifKeys(110) = ExifDictionary.GpsDestBearing
        exifKeys(111) = ExifDictionary.GpsDestDistanceRef
        exifKeys(112) = ExifDictionary.GpsDestDistance
        exifKeys(113) = ExifDictionary.GpsProcessingMethod
        exifKeys(114) = ExifDictionary.GpsAreaInformation
        exifKeys(115) = ExifDictionary.GpsDateStamp
        exifKeys(116) = ExifDictionary.GpsDifferential

        ' Thumbnaill-specific meta tags
        exifKeys(117) = ExifDictionary.ThumbnailBitsPerSample
        exifKeys(118) = ExifDictionary.ThumbnailOrientation
        exifKeys(119) = ExifDictionary.ThumbnailWidth
        exifKeys(120) = ExifDictionary.ThumbnailSamplesPerPixel
        exifKeys(121) = ExifDictionary.ThumbnailLength
        exifKeys(122) = ExifDictionary.ThumbnailXResolution
        exifKeys(123) = ExifDictionary.ThumbnailYResolution
        exifKeys(124) = ExifDictionary.ThumbnailResolutionUnit
        exifKeys(125) = ExifDictionary.ThumbnailCompression
        exifKeys(126) = ExifDictionary.ThumbnailPhotometricInterpretation
        exifKeys(127) = ExifDictionary.ThumbnailStripOffsets
        exifKeys(128) = ExifDictionary.ThumbnailRowsPerStrip
        exifKeys(129) = ExifDictionary.ThumbnailStripByteCounts

        iptcKeys(0) = IptcDictionary.Byline
        iptcKeys(1) = IptcDictionary.BylineTitle
        iptcKeys(2) = IptcDictionary.Credit
        iptcKeys(3) = IptcDictionary.Source
        iptcKeys(4) = IptcDictionary.ObjectName
        iptcKeys(5) = IptcDictionary.DateCreated
        iptcKeys(6) = IptcDictionary.City
        iptcKeys(7) = IptcDictionary.State
        iptcKeys(8) = IptcDictionary.Country
        iptcKeys(9) = IptcDictionary.OriginalTransmissionReference
        iptcKeys(10) = IptcDictionary.CopyrightNotice
        iptcKeys(11) = IptcDictionary.Caption
        iptcKeys(12) = IptcDictionary.Writer
        iptcKeys(13) = IptcDictionary.Headline
        iptcKeys(14) = IptcDictionary.SpecialInstructions
        iptcKeys(15) = IptcDictionary.Category
        iptcKeys(16) = IptcDictionary.SupplementaryCategory
        iptcKeys(17) = IptcDictionary.Keyword
        iptcKeys(18) = IptcDictionary.Urgency
    End Sub

    ''' <summary>
    ''' Fills the list with the library's description text for each key, in array order. Item i must
    ''' stay paired with key slot i.
    ''' </summary>
    Private Sub FillComboBox(ByVal addToExif As Boolean)
        If addToExif Then
            Dim exif As New ExifDictionary
            ' GetLength(0) is the element count, so the loop covers every slot: 0 to 129 for EXIF.
            For i As Integer = 0 To exifKeys.GetLength(0) - 1
                tagComboBox.Items.Add(exif.GetKeyDescription(exifKeys(i)))
            Next
        Else
            Dim iptc As New IptcDictionary
            For i As Integer = 0 To iptcKeys.GetLength(0) - 1
                tagComboBox.Items.Add(iptc.GetKeyDescription(iptcKeys(i)))
            Next
        End If
        ' Forces a selection so TagKey never indexes with -1. The combo is a DropDownList, so the
        ' user cannot clear it or type a value that is not in the list.
        tagComboBox.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The key is a Long, boxed as Object. It must be read from the same array that filled the
    ''' combo, so it depends on addingToExif having been set in the constructor.
    ''' </summary>
    Friend ReadOnly Property TagKey() As Object
        Get
            If addingToExif Then
                Return exifKeys(tagComboBox.SelectedIndex)
            Else
                Return iptcKeys(tagComboBox.SelectedIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Raw text as typed, possibly empty. No parsing or checking against the tag's type happens in
    ''' this dialog.
    ''' </summary>
    Friend ReadOnly Property TagValue() As String
        Get
            Return valueTextBox.Text
        End Get
    End Property
End Class
