''' <summary>
''' The rules the jobs rest on: the loaders, the weather modes, the background builder, the older
''' menu builder and the fallback for unknown saved codes.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub LoadSettings_FirstEntryReplacesEarlierLoad()
        ' Four stale entries against three in the settings show that the load replaces the arrays
        ' instead of merging into them.
        mdlBlackGlass.strDifName = {"Stale", "Stale", "Stale", "Stale"}
        mdlBlackGlass.strDifCode = {"0", "0", "0", "0"}
        mdlBlackGlass.LoadSettings()
        Assert.Equal({"White", "Blue", "Red"}, mdlBlackGlass.strDifName)
        Assert.Equal({"FFFFFFFF", "FF3399FF", "FFFF3333"}, mdlBlackGlass.strDifCode)
        Assert.Equal("Home", mdlBlackGlass.strItemPluginName(0))
        Assert.Equal("#fanart.backdrop", mdlBlackGlass.strItemFanartID(5))
    End Sub

    <Fact>
    Public Sub LoadMenuSettings_OnlyExactTrueTurnsRssOnAndLaterLinesWin()
        ' The file repeats keys and spells RSS in lower case, so the asserts can show which line
        ' wins and what RSS needs.
        WithMenuFile(String.Join(vbCrLf, {"ITEM=A;1;x", "ITEM=B;2;y", "RSS=true", "DIFFUSE=11111111", "DIFFUSE=22222222",
                                          "PRESET=ONE", "PRESET=TWO", "TOPBAR=YES", "TOPBAR=NO"}),
                     Sub()
                         ' Three stale rows against two ITEM lines show that the item arrays are
                         ' resized to the file.
                         SetItems({"Stale", "Stale", "Stale"}, {"0", "0", "0"}, {"z", "z", "z"})
                         ' RSS starts True so that a False result can only come from the loader.
                         mdlBlackGlass.bolRSS = True
                         mdlBlackGlass.LoadMenuSettings()
                         Assert.Equal({"A", "B"}, mdlBlackGlass.strItemLabel)
                         Assert.Equal({"x", "y"}, mdlBlackGlass.strItemBG)
                         Assert.False(mdlBlackGlass.bolRSS)
                         ' For each repeated key, the later line is the one kept.
                         Assert.Equal({"22222222", "TWO", "NO"}, {mdlBlackGlass.strDiffuse, mdlBlackGlass.strPreset, mdlBlackGlass.strTopBar})
                     End Sub)
    End Sub

    <Fact>
    Public Sub WeatherModes_AlwaysUses198AndOffOptionsDropImports()
        ' The Default preset is loaded before building, because the builders below work from what
        ' it loads.
        mdlBlackGlass.LoadXML("DEF")
        mdlBlackGlass.strWeatherItem = "104"
        ' In ALWAYS mode the weather overlay keys on focus of 198 instead of the weather item 104.
        mdlBlackGlass.strWeatherType = "ALWAYS"
        mdlBlackGlass.bolRSS = False
        mdlBlackGlass.CreateWeather()
        mdlBlackGlass.CreateBasicHome()
        Assert.Contains("Control.HasFocus(198)", SkinFile("basichome.weather.xml"))
        Assert.Contains("<import>basichome.weather.xml</import>", SkinFile("basichome.xml"))
        Assert.DoesNotContain("basichome.rss.xml", SkinFile("basichome.xml"))

        ' A mode other than MENU or ALWAYS, here FALSE, drops the weather import, while turning
        ' RSS on adds the RSS import.
        mdlBlackGlass.strWeatherType = "FALSE"
        mdlBlackGlass.bolRSS = True
        mdlBlackGlass.CreateBasicHome()
        Assert.DoesNotContain("basichome.weather.xml", SkinFile("basichome.xml"))
        Assert.Contains("<import>basichome.rss.xml</import>", SkinFile("basichome.xml"))
    End Sub

    <Fact>
    Public Sub BackgroundBuilder_WeatherTemplateOnlyWhenWeatherItemIsLastToShareIt()
        mdlBlackGlass.LoadXML("DEF")
        mdlBlackGlass.strWeatherItem = "101"
        ' Row 1 is the weather row (link 2600, id 101), and it shares sky with row 0.
        SetItems({"A", "W", "B"}, {"1", "2600", "3"}, {"sky", "sky", "sea.png"})
        mdlBlackGlass.CreateNewBG()
        Dim xBG = XDocument.Parse(SkinFile("basichome.bg.xml"))...<control>
        Assert.Equal({"weather.png", "sea.png"}, xBG.Select(Function(x) x.<texture>.Value))
        Assert.Equal("Control.IsVisible(101)", xBG(0).<visible>.Value)

        ' Now row 2 is the last row sharing sky, so one ordinary control lists all three IDs.
        mdlBlackGlass.strItemBG = {"sky", "sky", "sky"}
        mdlBlackGlass.CreateNewBG()
        xBG = XDocument.Parse(SkinFile("basichome.bg.xml"))...<control>
        Assert.Equal("backdrops\sky", xBG.Single.<imagepath>.Value)
        Assert.Equal("Control.IsVisible(1000)|Control.IsVisible(100)|Control.IsVisible(101)|Control.IsVisible(102)", xBG.Single.<visible>.Value)
    End Sub

    <Fact>
    Public Sub CreateMenu_NeighbourLabelsMatchTheirIDsAndLastWeatherItemKeepsItsID()
        ' CreateMenu shows its neighbour labels in message boxes; the timer answers every one.
        Dim tmrOK = AnswerDialog("OK")
        ' AnswerDialog stops its timer once it has answered, so restarting it on every tick
        ' answers each message box CreateMenu opens.
        AddHandler tmrOK.Tick, Sub() tmrOK.Start()
        mdlBlackGlass.LoadXML("DEF")
        SetItems({"TV", "Music", "Pictures", "Videos", "Settings", "Weather"}, {"1", "501", "2", "6", "4", "2600"}, {"a", "b", "c", "d", "e", "f"})
        ' The weather item is cleared so that CreateMenu must set it; the weather row is last
        ' here, and it ends up as 106.
        mdlBlackGlass.strWeatherItem = Nothing
        mdlBlackGlass.CreateMenu()
        tmrOK.Stop()

        Assert.Equal("106", mdlBlackGlass.strWeatherItem)
        Dim xButtons = XDocument.Parse(SkinFile("basichome.menuitems.xml"))...<control>.Where(Function(x) x.<id>.Any)
        ' Each key is the onclick text that focuses a button, mapped to that button's label.
        Dim strLabelOf = xButtons.ToDictionary(Function(x) "Control.SetFocus(" & x.<id>.Value & ")", Function(x) x.<label>.Value)
        ' Every neighbour whose onclick focuses a button must show that button's label.
        For Each xNeighbour In xButtons.SelectMany(Function(x) x.Parent.<control>(1).<control>).Where(Function(x) strLabelOf.ContainsKey(x.<onclick>.Value))
            Assert.Equal(strLabelOf(xNeighbour.<onclick>.Value), xNeighbour.<label>.Value)
        Next
    End Sub

    <Fact>
    Public Sub Start_UnknownSavedCodesSelectFirstEntry()
        ' The saved diffuse and preset codes are replaced with codes that match no entry, so both
        ' combos fall back to index 0.
        WithMenuFile(IO.File.ReadAllText(strMenuFile).Replace("DIFFUSE=FF3399FF", "DIFFUSE=00000000").Replace("PRESET=DEF", "PRESET=NONE"),
                     Sub()
                         Using frm = OpenForm()
                             Assert.Equal(0, frm.cmbDiffuse.SelectedIndex)
                             Assert.Equal(0, frm.cmbMenuPreset.SelectedIndex)
                         End Using
                     End Sub)
    End Sub

End Class
