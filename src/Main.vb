Module Main

    <STAThread()>
    Public Sub Main()

        Try
            'Check the licence status
            If Protection.GetKey Is Nothing Then
                'No key has been used
                'Start in evaluation mode
                Dim frmFirstRun As New FormAbout

                frmFirstRun.AcceptCancel = False
                frmFirstRun.ShowDialog()
            Else
                'Either the expiry has expired or the evaluation mode option was set
                If Protection.IsExpired() Or Protection.GetKey.EvaluationMode = True Then
                    Dim frmTrialLimited As New FormAbout

                    frmTrialLimited.AcceptCancel = False
                    frmTrialLimited.ShowDialog()
                End If
            End If

            If Protection.IsExpired() Then Exit Try

            Dim frm As New FormMain()
            frm.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            'Just exit the program
        End Try
    End Sub
End Module
Friend Module Obfuscation
    ''' <summary>
    ''' Obfuscation method type, which is used for obfuscation, preserved as the first symbol of a string.
    ''' A double key file size in 'Maximum' compared to the 'Lite' one is 4.
    ''' </summary>
    ''' <remarks></remarks>
    Enum ObfuscationMethod
        Lite = 1
        Maximum = 2
    End Enum

    ''' <summary>
    ''' Obfuscates the put string (used for hiding the string in file).
    ''' Add 33% file size to the Lite and 200% to the Maximum method.
    ''' </summary>
    ''' <param name="text">The string to obfuscate.</param>
    ''' <param name="method">The method used to obfuscate (Lite/Maximum).</param>
    ''' <returns>The obfuscated string.</returns>
    ''' <remarks></remarks>
    Public Function Obfuscate(ByVal text As String, ByVal method As ObfuscationMethod) As String
        Dim t() As Char
        Dim c As Char
        Dim result As String = ""
        Dim lastWasZeroSum As Integer = 0
        Dim i As Integer

        t = text.ToCharArray
        Array.Reverse(t)

        For i = 0 To t.Length - 1
            c = CChar(t.GetValue(i))

            If method = ObfuscationMethod.Lite Then
                c = ChrW(AscW(c) + ((i + t.Length) Mod 4) * 4 - 6)
            Else
                c = ChrW(AscW(c) + ((3 + i + t.Length) Mod 8) * 2 - 7)
            End If
            lastWasZeroSum += AscW(c)
            result &= c

            If i = 0 Then
                result &= ChrW(AscW(c) + method)
            End If

            If method = ObfuscationMethod.Maximum AndAlso i Mod 3 = 2 Then
                result &= ChrW(lastWasZeroSum \ 3)
                lastWasZeroSum = 0
            End If
        Next

        Return result
    End Function
    ''' <summary>
    ''' Removes the obfuscation of the put string.
    ''' Use the string recieved by the Obfuscation function only - obfuscated by others can give the wrong result.
    ''' </summary>
    ''' <param name="text">The string to deobfuscate.</param>
    ''' <returns>The deobfuscated string.</returns>
    ''' <remarks></remarks>
    Public Function Deobfuscate(ByVal text As String) As String
        Dim t() As Char
        Dim c As Char
        Dim result As String = ""
        Dim method As ObfuscationMethod
        Dim obfMark As Integer
        Dim i As Integer

        If text.Length < 2 Then
            Return ""
        End If

        obfMark = AscW(text.Chars(1)) - AscW(text.Chars(0))
        If obfMark <> 1 And obfMark <> 2 Then
            Throw New FormatException
        End If
        method = CType(obfMark, ObfuscationMethod)
        text = text.Remove(1, 1)

        If method = ObfuscationMethod.Maximum Then
            For i = 3 To (text.Length - text.Length \ 4) Step 3
                text = text.Remove(i, 1)
            Next i
        End If

        t = text.ToCharArray

        For i = 0 To t.Length - 1
            c = CChar(t.GetValue(i))

            If method = ObfuscationMethod.Lite Then
                c = ChrW(AscW(c) - ((i + t.Length) Mod 4) * 4 + 6)
            Else
                c = ChrW(AscW(c) - ((3 + i + t.Length) Mod 8) * 2 + 7)
            End If

            t.SetValue(c, i)
        Next i

        Array.Reverse(t)

        For Each c In t
            result &= c
        Next

        Return result
    End Function
End Module
