' Scans the registry's Uninstall entries for products whose DisplayName starts with "Microsoft
' .NET Framework 4." and stores each distinct name in Coll. It then finds the highest single digit
' after that prefix and lists, in ListBox1, every collected name that starts with the prefix plus
' that digit. Check32 and Check64 both fill Coll, so they must run before the scan in check.
Imports Microsoft.Win32
Public Class Form1

    ''' <summary>
    ''' Each name is stored as both item and key, which lets Contains(name) test for it; items are
    ''' indexed from 1.
    ''' </summary>
    Private Coll As Collection = New Collection() '存放已经安装的版本

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    '执行检查
    check()

    End Sub


    '64位机器上的32位程序，在使用统一后，被自动跳转到了Wow6432Node下。
    '那么64位机器上的32位程序，只要检查这个节点就可以了
    Private Function Check64() As Boolean

        Dim str64 As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
        Dim regkey64 As RegistryKey = Registry.LocalMachine.OpenSubKey(str64, False)

        If regkey64 Is Nothing Then
            Return False
        End If

        Dim subkeyNames64() As String = regkey64.GetSubKeyNames()
        For i As Integer = 0 To subkeyNames64.Length - 1

            Dim subkey64 As RegistryKey = regkey64.OpenSubKey(subkeyNames64(i))
            ' Uninstall subkeys without a DisplayName are closed and skipped.
            If subkey64.GetValue("DisplayName") Is Nothing Then
                subkey64.Close()
                Continue For
            End If

            Dim fullname64 As String = subkey64.GetValue("DisplayName")
            subkey64.Close()
            If (fullname64.StartsWith(CheckConstName.net4) = True) Then
                ' The same product can appear under both registry paths, and Collection.Add throws
                ' on a duplicate key, so existing names are skipped.
                If (Coll.Contains(fullname64)) Then
                    Continue For
                End If
                Coll.Add(fullname64, fullname64)
            End If

        Next

        regkey64.Close()
        Return True


    End Function


    '检查最高.NET版本
    Private Sub check()


        '检查注册表，收集机器上所有安装了的.NET版本信息，放入Coll中
        Check32()
        ' The Boolean results are ignored; a missing Uninstall key simply adds nothing.
        Check64()

        '查找最高版本号
        Dim MaxVersion As Integer = 0
        If (Coll.Count > 0) Then

            For i As Integer = 1 To Coll.Count
                ' The length test makes sure a character exists after the prefix before Substring
                ' reads it.
                If (Coll.Item(i).ToString.Length > CheckConstName.net4.Length) Then
                    ' Only the one character after the prefix is read, e.g. "Microsoft .NET
                    ' Framework 4.8 ..." gives "8", so MaxVersion becomes 8.
                    Dim subStr As String = Coll.Item(i).ToString().Substring(CheckConstName.net4.Length, 1)
                    If (IsNumeric(subStr) = True) Then
                        If (MaxVersion < CInt(subStr)) Then
                            MaxVersion = CInt(subStr)
                        End If
                    End If
                End If
            Next

        End If

        '显示
        For i As Integer = 1 To Coll.Count
            ' With MaxVersion 8, every name starting "Microsoft .NET Framework 4.8" is shown.
            If (Coll.Item(i).ToString().StartsWith(CheckConstName.net4 + MaxVersion.ToString())) Then
                ListBox1.Items.Add(Coll.Item(i))
            End If
        Next


    End Sub


    '64位机器上的32位程序，在使用统一后，被自动跳转到了Wow6432Node下。
    '那么64位机器上的32位程序，只要检查这个节点就可以了
    Private Function Check32() As Boolean

        Dim str As String = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall"
        Dim regkey As RegistryKey = Registry.LocalMachine.OpenSubKey(str, False)

        If regkey Is Nothing Then
            Return False
        End If

        Dim subkeyNames() As String = regkey.GetSubKeyNames()
        For i As Integer = 0 To subkeyNames.Length - 1

            Dim subkey As RegistryKey = regkey.OpenSubKey(subkeyNames(i))
            If subkey.GetValue("DisplayName") Is Nothing Then
                subkey.Close()
                Continue For
            End If

            Dim fullname As String = subkey.GetValue("DisplayName")
            subkey.Close()
            If (fullname.StartsWith(CheckConstName.net4) = True) Then
                If (Coll.Contains(fullname)) Then
                    Continue For
                End If
                Coll.Add(fullname, fullname)
            End If

        Next

        regkey.Close()
        Return True

    End Function

    Public Class CheckConstName
        ''' <summary>
        ''' The prefix serves both as the filter and as the offset of the version digit.
        ''' </summary>
        Public Shared net4 As String = "Microsoft .NET Framework 4."
    End Class

End Class
