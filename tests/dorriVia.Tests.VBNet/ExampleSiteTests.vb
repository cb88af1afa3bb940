' The VB site through the real host: its menu and the examples a click loads.
Public Class ExampleSiteTests
    Implements IClassFixture(Of SiteHost)

    Private ReadOnly Host As SiteHost

    Public Sub New(ByVal host As SiteHost)
        Me.Host = host
    End Sub

    <Fact>
    Public Sub DefaultPageShowsTheNineItems()
        Dim ids As New List(Of String)
        For Each m As Match In Regex.Matches(Host.Fetch("Default.aspx"), "__doPostBack\((&#39;|')PanelBar\1,\1(\d+)")
            ids.Add(m.Groups(2).Value)
        Next
        Assert.Equal(New String() {"0", "1", "2", "3", "4", "5", "6", "7", "8"}, ids)
    End Sub

    <Theory, InlineData(6), InlineData(7), InlineData(8), InlineData(0)>
    Public Sub MenuItemShowsItsExample(ByVal item As Integer)
        AssertShowsExample(Host.PostBack(Host.Fetch("Default.aspx"), "PanelBar", CStr(item)), item + 1)
    End Sub

    <Fact>
    Public Sub PostBackWithoutClickShowsTheSameExampleAgain()
        Dim shown As String = Host.PostBack(Host.Fetch("Default.aspx"), "PanelBar", "6")
        Dim again As String = Host.PostBack(shown, "", "")
        AssertShowsExample(again, 7)
        ' The example's bar keeps its id, so its state cookie still applies.
        Dim barId As String = "var (ctl\d+_\w+) = new drateDexPanelbarClass"
        Assert.Equal(Regex.Match(shown, barId).Groups(1).Value, Regex.Match(again, barId).Groups(1).Value)
    End Sub

    ' Its bars on its menu file with one copy of the script, its files highlighted, its description
    ' and each of its images with its name.
    Private Sub AssertShowsExample(ByVal page As String, ByVal num As Integer)
        Dim read = Function(name As String) File.ReadAllText(Path.Combine(Host.Folder, "Examples", CStr(num), name))
        Dim group As String = Regex.Match(read("Example.xml"), "<Group Label=""([^""]*)""").Groups(1).Value
        For Each bar As Match In Regex.Matches(read("Example.ascx"), "<dratedex:PanelBar id=""(\w+)""")
            Assert.Matches("_" & bar.Groups(1).Value & "Structure\[0\] = new drateDexPanelbarGroup\(""" & group & """", page)
        Next
        Assert.Single(Regex.Matches(page, "function drateDexPanelbarClass"))
        Assert.Contains("<span class=""attrv"">&quot;dorriVia.Examples.PanelBar.VBNet.Example_" & num & "&quot;</span>", page)
        Assert.Contains("<span class=""attr"">Label</span>=<span class=""attrv"">&quot;" & group & "&quot;</span>", page)
        Assert.Contains("<span class=""kwrd"">Class</span> Example_" & num & vbLf, page)
        Assert.Contains(read("Example.txt"), page)
        For Each image As String In Directory.GetFiles(Path.Combine(Host.Folder, "Images", CStr(num)))
            Dim name As String = Path.GetFileName(image)
            Assert.Matches("<img src=""Images/" & num & "/" & name & """ /><br />\s*" & name, page)
        Next
    End Sub

End Class
