' The registry is one state for the whole run: no two tests run at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class Form1Tests
    Const Uninstall64 = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
    Const Uninstall32 = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall"
    Const Net = "Microsoft .NET Framework "

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with neither Uninstall tree;
    ''' the False argument keeps a missing tree from throwing.
    ''' </summary>
    Public Sub New()
        Registry.LocalMachine.DeleteSubKeyTree(Uninstall64, False)
        Registry.LocalMachine.DeleteSubKeyTree(Uninstall32, False)
    End Sub

    Private Shared Function AddKey(view As String, key As String) As RegistryKey
        ' CreateSubKey also recreates the Uninstall parent the constructor removed, and returns
        ' the key open for writing.
        Return Registry.LocalMachine.CreateSubKey(view & "\" & key)
    End Function

    Private Shared Sub AddName(view As String, key As String, name As String)
        AddKey(view, key).SetValue("DisplayName", name)
    End Sub

    ' Shows Form1, whose Load runs the check, and returns its list box's entries sorted:
    ' Mono lists the subkeys of one view in folder order.
    Private Shared Function Listed() As String()
        Using form As New Form1()
            form.Show()
            Return form.Controls.OfType(Of ListBox)().Single().Items.Cast(Of String)().OrderBy(Function(s) s).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub ListsEveryPatchOfTheHighestRelease()
        ' The names are spread over both views: 4.8 and 4.8.1 share the highest release, so both
        ' are expected, while 4.7.2 is dropped.
        AddName(Uninstall32, "a", Net & "4.8")
        AddName(Uninstall64, "b", Net & "4.8.1")
        AddName(Uninstall64, "c", Net & "4.7.2")
        Assert.Equal({Net & "4.8", Net & "4.8.1"}, Listed())
    End Sub

    <Fact>
    Public Sub ListsANameFoundTwiceOnce()
        AddName(Uninstall32, "a", Net & "4.8")
        AddName(Uninstall32, "b", Net & "4.8")
        ' Three keys carry the same name, one in the other view under the same subkey name, yet
        ' the name must appear once.
        AddName(Uninstall64, "a", Net & "4.8")
        Assert.Equal({Net & "4.8"}, Listed())
    End Sub

    <Fact>
    Public Sub SkipsKeysWithoutDisplayNameAndNamesThatAreNoFramework4Release()
        For Each view In {Uninstall32, Uninstall64}
            AddKey(view, "nameless").SetValue("UninstallString", "x")
            AddName(view, "old", Net & "3.5 SP1")
        Next
        ' Neither a non-numeric version nor a bare "4." counts, so only 4.0 survives.
        AddName(Uninstall32, "preview", Net & "4.X Preview")
        AddName(Uninstall32, "bare", Net & "4.")
        AddName(Uninstall64, "current", Net & "4.0")
        Assert.Equal({Net & "4.0"}, Listed())
    End Sub

    <Fact>
    Public Sub ListsNothingWithoutUninstallKeys()
        ' This relies on the constructor having removed both trees; absent keys must yield an
        ' empty list, not an error.
        Assert.Empty(Listed())
    End Sub
End Class
