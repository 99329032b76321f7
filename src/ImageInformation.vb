'=========================================================================='
'
' File:		ImageInformation.vb
' Location:	MultImage (Visual Basic .Net)
' Description:	Image information
' Version:	2005.08.31.
'
'=========================================================================='

Public Class ImageInformation
    Public Height, Width, FileLength As Integer
    Public ExposureTime As New Rational
    Public ExposureCompensation As New Rational
    Public Aperture As Single
    Public DateTime As Date
    Public ISOSpeed, FocalLength As Integer

    Public Function Clone() As Object
        Dim inf As New ImageInformation
        inf.Height = Me.Height
        inf.Width = Me.Width
        inf.FileLength = Me.FileLength
        inf.ExposureTime.Numerator = Me.ExposureTime.Numerator
        inf.ExposureTime.Denominator = Me.ExposureTime.Denominator
        inf.Aperture = Me.Aperture
        inf.ExposureCompensation.Numerator = Me.ExposureCompensation.Numerator
        inf.ExposureCompensation.Denominator = Me.ExposureCompensation.Denominator
        inf.DateTime = Me.DateTime
        inf.ISOSpeed = Me.ISOSpeed
        inf.FocalLength = Me.FocalLength
        Clone = inf
    End Function

    ''' <summary>
    ''' Reads the size and the EXIF camera data of the image. A value that the image lacks, or that
    ''' can't be read, goes back to its empty value (0, 0/0, no date). FileLength is left alone.
    ''' </summary>
    Public Sub CopyFromImage(ByVal image As Bitmap)
        Me.Width = image.Width
        Me.Height = image.Height
        Me.ExposureTime = ReadRational(image, ExifId.ExposureTime)
        Me.ExposureCompensation = ReadRational(image, ExifId.ExposureCompensation)
        Me.Aperture = CSng(ReadNumber(image, ExifId.FNumber))
        Me.FocalLength = CInt(ReadNumber(image, ExifId.FocalLength))
        Try
            Me.ISOSpeed = BitConverter.ToUInt16(image.GetPropertyItem(ExifId.ISOSpeed).Value, 0)
        Catch
            Me.ISOSpeed = 0
        End Try
        Try
            ' "yyyy:MM:dd HH:mm:ss" followed by a terminating null
            Me.DateTime = Date.ParseExact(ArrayToString(image.GetPropertyItem(ExifId.DatePictureTaken).Value, 0, 19), _
                "yyyy:MM:dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        Catch
            Me.DateTime = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' A rational tag (two 32-bit integers) reduced by their common divisor, so 10/1250 gives
    ''' 1/125 and -4/6 gives -2/3. A missing tag or a zero denominator gives 0/0.
    ''' </summary>
    Private Shared Function ReadRational(ByVal image As Bitmap, ByVal id As ExifId) As Rational
        Dim result As New Rational
        Try
            Dim value As Byte() = image.GetPropertyItem(id).Value
            result.Numerator = BitConverter.ToInt32(value, 0)
            result.Denominator = BitConverter.ToInt32(value, 4)
        Catch
            Return New Rational
        End Try
        If result.Denominator <= 0 Then Return New Rational
        Dim divisor As Integer = GreatestCommonDivisor(Math.Abs(result.Numerator), result.Denominator)
        If divisor > 1 Then
            result.Numerator \= divisor
            result.Denominator \= divisor
        End If
        Return result
    End Function

    ''' <summary>
    ''' A rational tag as a number, 0 when it is missing.
    ''' </summary>
    Private Shared Function ReadNumber(ByVal image As Bitmap, ByVal id As ExifId) As Double
        Dim value As Rational = ReadRational(image, id)
        If value.Denominator > 0 Then Return value.Numerator / value.Denominator
        Return 0
    End Function

    Public Function ExposureTimeToString() As String
        If Me.ExposureTime.Numerator > 0 Then
            If Me.ExposureTime.Numerator < Me.ExposureTime.Denominator Then ' fraction
                ExposureTimeToString = String.Format("{0:#0}/{1:#0} s", Me.ExposureTime.Numerator, Me.ExposureTime.Denominator)
            Else ' integer
                ExposureTimeToString = String.Format("{0:#0.#} s", CDbl(Me.ExposureTime.Numerator) / CDbl(Me.ExposureTime.Denominator))
            End If
        Else ' unknown
            ExposureTimeToString = ""
        End If
    End Function

    Public Function ExposureCompensationToString() As String
        If Me.ExposureCompensation.Numerator <> 0 Then
            If Me.ExposureCompensation.Numerator > 0 Then ' positive
                If Me.ExposureCompensation.Numerator Mod Me.ExposureCompensation.Denominator = 0 Then ' an integer
                    ExposureCompensationToString = String.Format("   +{0:#0}", Me.ExposureCompensation.Numerator \ Me.ExposureCompensation.Denominator)
                Else ' a fraction
                    ExposureCompensationToString = String.Format("   +{0:#0}/{1:#0}", Me.ExposureCompensation.Numerator, Me.ExposureCompensation.Denominator)
                End If
            Else ' negative
                If Me.ExposureCompensation.Numerator Mod Me.ExposureCompensation.Denominator = 0 Then ' an integer
                    ExposureCompensationToString = String.Format("   {0:#0}", Me.ExposureCompensation.Numerator \ Me.ExposureCompensation.Denominator)
                Else ' fractional
                    ExposureCompensationToString = String.Format("   {0:#0}/{1:#0}", Me.ExposureCompensation.Numerator, Me.ExposureCompensation.Denominator)
                End If
            End If
        Else ' 0
            ExposureCompensationToString = ""
        End If
    End Function
End Class
