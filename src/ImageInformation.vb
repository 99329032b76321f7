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
