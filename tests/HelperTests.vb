''' <summary>
''' The registry, key encoding and file helpers that the settings and the search rest on.
''' </summary>
Public Class HelperTests

    <Fact>
    Public Sub Registry_GetValueSetValueAndDeleteKeyRoundTrip()
        Dim reg As New clsRegistory With {.HKEY = clsRegistory.REGTOPKEY.HKEY_CURRENT_USER, .SubKey = REGKEY_BASE & "\Test"}
        ' The test subkey is cleared first so the first GetValue sees no key; passing False makes
        ' an absent subkey no error.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(reg.SubKey, False)
        Dim text As String = ""
        Dim flag As Boolean = True
        Dim number As Integer = 0

        ' An absent value gives False and leaves the default in the ByRef argument.
        Assert.False(reg.GetValue("Text", "default", text))
        Assert.Equal("default", text)

        reg.SetValue("Text", "猫" & vbTab & "dog")
        reg.SetValue("Flag", False)
        reg.SetValue("Number", 7)
        Assert.True(reg.GetValue("Text", "", text))
        ' RegistryKey.SetValue stores a Boolean as its text, so flag comes back through VB's
        ' conversion of "False".
        reg.GetValue("Flag", True, flag)
        reg.GetValue("Number", 0, number)
        Assert.Equal("猫" & vbTab & "dog", text)
        Assert.False(flag)
        Assert.Equal(7, number)

        reg.DeleteKey("Number")
        ' The second delete shows that removing an absent value still succeeds.
        reg.DeleteKey("Number")
        reg.GetValue("Number", 3, number)
        Assert.Equal(3, number)
    End Sub

    <Fact>
    Public Sub ConvPassword2_DecodeGivesBackWhatEncodeTook()
        Dim encoded As String = pclsSystem.ConvPassword2("wJalr/K7+key", clsSystem.CPCM.ENCODE)
        Assert.NotEqual("wJalr/K7+key", encoded)
        Assert.Equal("wJalr/K7+key", pclsSystem.ConvPassword2(encoded, clsSystem.CPCM.DECODE))
    End Sub

    <Fact>
    Public Sub TextFileReadAll_GivesEmptyTextForAnAbsentFile()
        ' A fresh Guid in the name makes sure the file does not exist.
        Assert.Equal("", pclsFS.TextFileReadAll(IO.Path.Combine(IO.Path.GetTempPath(), "absent-" & Guid.NewGuid().ToString()), clsFileSystem.FILEENCODETYPE.UTF8))
    End Sub

End Class
