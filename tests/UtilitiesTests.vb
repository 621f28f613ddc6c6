Imports FtpUpgradeKit.Utilities

''' <summary>The saved choices and connections the program keeps beside itself.</summary>
Public Class UtilitiesTests
    Inherits BesideProgram

    <Fact>
    Public Sub SavedLanguageAndSkinAreReadBackTrimmed()
        ' The trailing line break and the surrounding spaces are both dropped when the values are
        ' read back.
        File.WriteAllText(PathOf("Language.txt"), "de" & vbCrLf)
        File.WriteAllText(PathOf("Skin.txt"), " Blue ")
        Assert.Equal("de", PublicVariables.findLanguage())
        Assert.Equal("Blue", PublicVariables.findLookAndFeel())
    End Sub

    <Fact>
    Public Sub LanguageAndSkinHaveDefaultsWhenNothingOrBlankIsSaved()
        ' With neither file present the defaults are "en" and "Black"; a whitespace-only or empty
        ' file falls back to the same defaults.
        Assert.Equal("en", PublicVariables.findLanguage())
        Assert.Equal("Black", PublicVariables.findLookAndFeel())
        File.WriteAllText(PathOf("Language.txt"), "  " & vbLf)
        File.WriteAllText(PathOf("Skin.txt"), "")
        Assert.Equal("en", PublicVariables.findLanguage())
        Assert.Equal("Black", PublicVariables.findLookAndFeel())
    End Sub

    <Fact>
    Public Sub LastConnectionsRoundTripInOrderAndAreReplaced()
        ' The password contains &, < and >, and the second one is empty; both must come back
        ' unchanged and in the order saved.
        Assert.Empty(LastConnection.GetLastConnections())
        Dim saver As New LastConnection
        saver.SaveLastConnections(New List(Of Connection) From {
            New Connection("127.0.0.1/site/www", "ftpuser", "p&<ss>"),
            New Connection("ftp://example.org/", "anonymous", "")})
        Dim back As List(Of Connection) = LastConnection.GetLastConnections()
        Assert.Equal({"127.0.0.1/site/www", "ftp://example.org/"}, back.Select(Function(c) c.Server))
        Assert.Equal({"ftpuser", "anonymous"}, back.Select(Function(c) c.User))
        Assert.Equal({"p&<ss>", ""}, back.Select(Function(c) c.Pass))

        ' Saving again replaces the earlier list rather than adding to it, so only the one new
        ' connection is read back.
        saver.SaveLastConnections(New List(Of Connection) From {New Connection("localhost/", "u", "p")})
        Assert.Equal("localhost/", LastConnection.GetLastConnections().Single().Server)
    End Sub
End Class
