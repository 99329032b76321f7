''' <summary>
''' Shared helpers: copying a range of bytes into a string one character per byte, a Euclidean
''' greatest common divisor, a null-or-empty string test, and named numbers for common EXIF fields.
''' </summary>
Module Common
    '''<summary>Converts a byte array into a string</summary>
    Public Function ArrayToString(array As Byte(), start As Int32, length As Int32) As String
        ' Reads indexes start through start+length-1, so start+length must not exceed the array
        ' size; a length of zero gives an empty string.
        Dim chararray(length - 1) As Char
        For i As Int32 = start To start + length - 1
            chararray(i - start) = Chr(array(i))
        Next
        Return New String(chararray)
    End Function

    '''<summary>Computes the greatest common divisor of two integers</summary>
    Public Function GreatestCommonDivisor(a As Int32, b As Int32) As Int32
        Dim d As Int32 = a
        Dim e As Int32 = b
        ' Each pass replaces the larger value by its remainder modulo the smaller; for 12 and 18,
        ' e becomes 6, then d becomes 0, leaving 6.
        While d > 0 And e > 0
            If e > d Then e = e Mod d Else d = d Mod e
        End While
        ' Whichever value is still nonzero is the divisor, so an input pair like 0 and 7 returns
        ' 7.
        If d > 0 Then Return d Else Return e
    End Function

    '''<summary>Checks whether a string doesn't exist or is empty</summary>
    Public Function IsNullOrEmpty(s As String) As Boolean
        If s Is Nothing Then Return True
        If s.Length <= 0 Then Return True
        Return False
    End Function

    '''<summary>Identifiers of frequently used EXIF entries</summary>
    Public Enum ExifId As Integer
        ''' <summary>
        ''' Each value is the numeric tag of that field in EXIF metadata.
        ''' </summary>
        EquipmentMake = 271
        CameraModel = 272
        CreationSoftware = 305
        DateTime = 306
        ExposureTime = 33434
        FNumber = 33437
        ExposureProgram = 34850
        ISOSpeed = 34855
        DatePictureTaken = 36867
        SubjectDistance = 37382
        MeteringMode = 37383
        LightSource = 37384
        FlashMode = 37385
        FocalLength = 37386
        ShutterSpeed = 37377
        Aperture = 37378
        Brightness = 37379
        ExposureCompensation = 37380
        Title = 40091
        Comments = 40092
        Author = 40093
        Keywords = 40094
        Subject = 40095
        ColorSpace = 40961
        WhiteBalance = 41987
        ExposureMode = 41986
        Contrast = 41992
        Saturation = 41993
        Sharpness = 41994
    End Enum
End Module
