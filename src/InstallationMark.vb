' Stores and reads back four dates on the machine, chosen by an index from 0 to 3. For indexes 0,
' 2 and 3, the date is packed into an integer and a fixed offset for that index is added. Three
' random digits are then inserted, and the 11-digit string is saved as a value under a key in
' HKEY_LOCAL_MACHINE. Index 1 is kept instead as the creation time of a file in the common
' application data folder. WriteMark, Exists, ReadMark and DecodeMark must agree on each index's
' key, value name, file name and offset.
Imports Microsoft.Win32

'=========================================================================='
'
' File:		InstallationMark.vb
' Location:	MultImage (Visual Basic .Net)
' Description:	Installation mark
' Version:	2006.11.01.
'
'=========================================================================='

Public Class InstallationMark
    ' creates a mark
    Public Shared Sub WriteMark(ByVal index As Byte, ByVal mark As Date)
        ' Any index above 3 is refused, so each later branch chain can treat its final Else as
        ' index 3.
        If index < 0 Or index > 3 Then
            Throw New ArgumentOutOfRangeException
        End If

        ' create an integer from date
        Dim value As Integer
        Dim regkey As RegistryKey, file As String
        ' Index 1 is kept as a file time, so the integer and string are built only for the
        ' registry indexes.
        If index <> 1 Then
            ' The date packs as day, two-digit month, then four-digit year. For example, 30 March
            ' 2005 gives 2005 + 30000 + 30000000 = 30032005.
            value = Math.Abs(mark.Year) + mark.Month * 10000 + mark.Day * 1000000

            ' fixed offset
            If index = 0 Then value += 43719384
            If index = 1 Then value += 32387643
            If index = 2 Then value += 27462542
            If index = 3 Then value += 58694834

            ' three random digits shifting
            file = CStr(value)
            ' The digits are inserted at 0, 4 and 8 of the growing string. For example, 73751389
            ' becomes r737r513r89, where each r is a random digit, for 11 digits in all.
            ' DecodeMark removes them in reverse order.
            file = file.Insert(0, CStr(RandomDigit()))
            file = file.Insert(4, CStr(RandomDigit()))
            file = file.Insert(8, CStr(RandomDigit()))
        End If

        ' write
        If index = 0 Then ' installation date
            regkey = Registry.LocalMachine.CreateSubKey(Obfuscation.Deobfuscate("DFSDI\KKQ<E"))
            regkey.SetValue(Obfuscation.Deobfuscate(""), file)
            ' Flush writes the value to storage at once instead of waiting for the key to close.
            regkey.Flush()
        ElseIf index = 1 Then ' initial post date
            ' CreateText makes or empties the file, and Close releases it before its creation time
            ' is set to the mark, time of day included.
            System.IO.File.CreateText(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & Obfuscation.Deobfuscate("")).Close()
            System.IO.File.SetCreationTime(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & Obfuscation.Deobfuscate(""), mark)
        ElseIf index = 2 Then ' trial date
            regkey = Registry.LocalMachine.CreateSubKey(Obfuscation.Deobfuscate(""))
            regkey.SetValue(Obfuscation.Deobfuscate("su|Ki"), file)
            regkey.Flush()
        Else ' the very first launch date
            regkey = Registry.LocalMachine.CreateSubKey(Obfuscation.Deobfuscate("npn]hbC]VPJ[RLTPP"))
            regkey.SetValue(Obfuscation.Deobfuscate(""), file)
            regkey.Flush()
        End If
    End Sub

    ' query
    Public Shared Function Exists(ByVal index As Byte) As Boolean
        ' Exists is True when the key and value, or the file, are present. It does not check that
        ' the stored value decodes.
        If index < 0 Or index > 3 Then Throw New ArgumentOutOfRangeException

        Dim regkey As RegistryKey, s As String
        If index = 0 Then
            regkey = Registry.LocalMachine.OpenSubKey(Obfuscation.Deobfuscate("DFSDI\KKQ<E"))
            If regkey Is Nothing Then Return False
            ' Passing Nothing as the default makes a missing value come back as Nothing.
            s = regkey.GetValue(Obfuscation.Deobfuscate(""), Nothing)
            If s Is Nothing Then Return False
        ElseIf index = 1 Then
            If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & Obfuscation.Deobfuscate("")) = False Then Return False
        ElseIf index = 2 Then
            regkey = Registry.LocalMachine.OpenSubKey(Obfuscation.Deobfuscate(""))
            If regkey Is Nothing Then Return False
            s = regkey.GetValue(Obfuscation.Deobfuscate("su|Ki"), Nothing)
            If s Is Nothing Then Return False
        Else
            regkey = Registry.LocalMachine.OpenSubKey(Obfuscation.Deobfuscate("npn]hbC]VPJ[RLTPP"))
            If regkey Is Nothing Then Return False
            s = regkey.GetValue(Obfuscation.Deobfuscate(""), Nothing)
            If s Is Nothing Then Return False
        End If
        Return True
    End Function

    ' reads the mark
    Public Shared Function ReadMark(ByVal index As Byte) As Date
        If index < 0 Or index > 3 Then
            Throw New ArgumentOutOfRangeException
        End If

        Dim regkey As RegistryKey, keyValue As String, fileTime As DateTime
        If index = 0 Then
            regkey = Registry.LocalMachine.OpenSubKey(Obfuscation.Deobfuscate("DFSDI\KKQ<E"))
            ' A missing key gives DateTime.MinValue. A key without the value gives "", which
            ' DecodeMark rejects with a FormatException, so callers must handle both outcomes.
            If regkey Is Nothing Then Return System.DateTime.MinValue
            keyValue = regkey.GetValue(Obfuscation.Deobfuscate(""), "")
            Return DecodeMark(index, keyValue)
        ElseIf index = 1 Then
            If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & Obfuscation.Deobfuscate("")) = False Then Return System.DateTime.MinValue
            fileTime = System.IO.File.GetCreationTime(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & Obfuscation.Deobfuscate(""))
            ' Only the date part of the file's creation time is kept.
            Dim d As New Date(fileTime.Year, fileTime.Month, fileTime.Day)
            Return d
        ElseIf index = 2 Then
            regkey = Registry.LocalMachine.OpenSubKey(Obfuscation.Deobfuscate(""))
            If regkey Is Nothing Then Return System.DateTime.MinValue
            keyValue = regkey.GetValue(Obfuscation.Deobfuscate("su|Ki"), "")
            Return DecodeMark(index, keyValue)
        Else
            regkey = Registry.LocalMachine.OpenSubKey(Obfuscation.Deobfuscate("npn]hbC]VPJ[RLTPP"))
            If regkey Is Nothing Then Return System.DateTime.MinValue
            keyValue = regkey.GetValue(Obfuscation.Deobfuscate(""), "")
            Return DecodeMark(index, keyValue)
        End If
    End Function

    ' decodes the mark
    Private Shared Function DecodeMark(ByVal index As Integer, ByVal keyValue As String) As DateTime
        ' Index 1 has no encoded string, so it is refused here as well.
        If index < 0 Or index > 3 Or index = 1 Then
            Throw New ArgumentOutOfRangeException
        End If

        ' The string must be exactly eight packed digits plus three random ones. Any other length,
        ' or any non-digit, is rejected.
        If keyValue.Length <> 11 Then Throw New FormatException()
        Dim chars() As Char = keyValue.ToCharArray(), ch As Char
        For Each ch In chars
            If Char.IsDigit(ch) = False Then Throw New FormatException()
        Next

        ' remove three random digits
        Dim file As String
        ' Removing at 8 first, then 4, then 0 keeps the earlier positions from shifting before
        ' they are removed.
        file = keyValue.Remove(8, 1)
        file = file.Remove(4, 1)
        file = file.Remove(0, 1)
        Dim value As Integer = CInt(file)
        If index = 0 Then value -= 43719384
        If index = 1 Then value -= 32387643
        If index = 2 Then value -= 27462542
        If index = 3 Then value -= 58694834

        Dim day, month, year As Integer
        ' For example, 30032005 gives year 2005. Then 3003.2005 Mod 100 gives 3.2005, which CInt
        ' rounds to month 3, and 30.032005 rounds to day 30.
        year = value Mod 10000
        month = CInt(value / 10000 Mod 100)
        day = CInt(value / 1000000)

        ' An impossible date, such as month 0, makes the Date constructor throw. It is rethrown as
        ' a FormatException, so callers see one exception type for any bad mark.
        Try
            Dim d As New Date(year, month, day)
            Return d
        Catch exc As System.Exception
            Throw New FormatException()
        End Try
    End Function

    ' ======================================================================== '

    ' converts a digit `0' .. `9'
    Private Shared Function ConvertDigit(ByVal digit As Char) As Char
        If digit = "0" Then Return "3"
        If digit = "1" Then Return "7"
        If digit = "2" Then Return "8"
        If digit = "3" Then Return "0"
        If digit = "4" Then Return "5"
        If digit = "5" Then Return "4"
        If digit = "6" Then Return "9"
        If digit = "7" Then Return "1"
        If digit = "8" Then Return "2"
        If digit = "9" Then Return "6"
        Return Chr(0)
    End Function

    ' returns a random digit `0' .. `9'
    Private Shared Function RandomDigit() As Char
        ' Randomize reseeds from the system timer. Rnd returns a value in [0, 1), so value lies in
        ' [0, 10) and each test below covers one unit band.
        Randomize()
        Dim value As Single = 10 * Rnd()
        If value < 1 Then Return "0"
        If value < 2 Then Return "1"
        If value < 3 Then Return "2"
        If value < 4 Then Return "3"
        If value < 5 Then Return "4"
        If value < 6 Then Return "5"
        If value < 7 Then Return "6"
        If value < 8 Then Return "7"
        If value < 9 Then Return "8"
        Return "9"
    End Function
End Class
