''' <summary>
''' One test for each job of the editor, through the form as a user drives it.
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' Expected rows of the saved menu file; the three arrays are index-aligned, so row 1 is Music
    ''' with link 501 and backdrop music, and each row is read across all three.
    ''' </summary>
    Private ReadOnly strLabels() As String = {"TV", "Music", "Pictures", "Videos", "Weather", "Settings", "Radio"}
    ''' <summary>
    ''' Music and Radio share link 501; 2600 is the link of the row the form's plugin combo calls
    ''' Weather, which later asserts treat as the weather item.
    ''' </summary>
    Private ReadOnly strLinks() As String = {"1", "501", "2", "6", "2600", "4", "501"}
    ''' <summary>
    ''' Rows 0 and 3 share the backdrop videos, which is why the built background file later holds 6
    ''' controls for 7 rows.
    ''' </summary>
    Private ReadOnly strBGs() As String = {"videos", "music", "pictures", "videos", "weather", "settings.png", "#fanart.backdrop"}

    <Fact>
    Public Sub Start_ShowsSavedItemsSettingsAndOptions()
        ' Show runs the form's Load, so every assert below checks what start-up filled in from the
        ' settings and the saved menu file.
        Using frm = OpenForm()
            Assert.Equal(strLabels, frm.lstLabel.Items.Cast(Of String))
            Assert.Equal(strLinks, frm.lstPlugin.Items.Cast(Of String))
            Assert.Equal(strBGs, frm.lstBackdrop.Items.Cast(Of String))
            Assert.Equal({"Home", "TV", "Pictures", "Videos", "Music", "Weather", "Settings"}, frm.cmbPlugin.Items.Cast(Of String))
            ' Only the count is checked for the backdrop combo; index 4 of it is settings.png, as
            ' the edit steps below show.
            Assert.Equal(6, frm.cmbBackdrop.Items.Count)
            Assert.Equal({"White", "Blue", "Red"}, frm.cmbDiffuse.Items.Cast(Of String))
            Assert.Equal({"Default"}, frm.cmbMenuPreset.Items.Cast(Of String))
            Assert.True(frm.chkRSS.Checked)
            ' The menu-only weather radio matches the saved mode MENU, which the reload in the
            ' write steps reads back.
            Assert.True(frm.radMenuOnly.Checked)
            Assert.False(frm.chkTopBar.Checked)
            ' Blue is chosen because the saved diffuse code FF3399FF is the code that the settings
            ' pair with Blue.
            Assert.Equal("Blue", frm.cmbDiffuse.Text)
            ' The saved preset DEF maps to index 0, the Default entry.
            Assert.Equal(0, frm.cmbMenuPreset.SelectedIndex)
            ' The label box shows TV, so start-up selects row 0.
            Assert.Equal("TV", frm.txtLabel.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Select_FillsTextBoxesAndAlignsLists()
        Using frm = OpenForm()
            ' Setting the label list's index raises its selection handler, which fills the three
            ' text boxes from row 2 and moves the other two lists to the same index.
            frm.lstLabel.SelectedIndex = 2
            Assert.Equal("Pictures", frm.txtLabel.Text)
            Assert.Equal("2", frm.txtPlugin.Text)
            Assert.Equal("pictures", frm.txtBackDrop.Text)
            Assert.Equal(2, frm.lstPlugin.SelectedIndex)
            Assert.Equal(2, frm.lstBackdrop.SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub Reorder_MovesRowInAllListsAndStopsAtTheEnds()
        Using frm = OpenForm()
            frm.lstLabel.SelectedIndex = 1
            ' Up swaps rows 0 and 1 in all three lists together; the selection follows the moved
            ' row to 0, and the text boxes refresh from it.
            frm.btnUp.PerformClick()
            Assert.Equal({"Music", "TV"}, frm.lstLabel.Items.Cast(Of String).Take(2))
            Assert.Equal({"501", "1"}, frm.lstPlugin.Items.Cast(Of String).Take(2))
            Assert.Equal({"music", "videos"}, frm.lstBackdrop.Items.Cast(Of String).Take(2))
            Assert.Equal(0, frm.lstLabel.SelectedIndex)
            Assert.Equal("501", frm.txtPlugin.Text)
            Assert.Equal("music", frm.txtBackDrop.Text)

            ' At the top, a second Up changes nothing, and row 0 stays Music.
            frm.btnUp.PerformClick()
            Assert.Equal("Music", frm.lstLabel.Items(0))
            ' Down moves Music back to row 1; the backdrop box still shows music because the
            ' selection followed the row.
            frm.btnDown.PerformClick()
            Assert.Equal({"TV", "Music"}, frm.lstLabel.Items.Cast(Of String).Take(2))
            Assert.Equal({"videos", "music"}, frm.lstBackdrop.Items.Cast(Of String).Take(2))
            Assert.Equal("music", frm.txtBackDrop.Text)

            frm.lstLabel.SelectedIndex = 6
            ' Down on the last row leaves every list as loaded and keeps the selection on row 6.
            frm.btnDown.PerformClick()
            Assert.Equal(strLabels, frm.lstLabel.Items.Cast(Of String))
            Assert.Equal(6, frm.lstLabel.SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub New_AppendsTypedLabelWithPlaceholders()
        Using frm = OpenForm()
            ' The timer must start before the click, because New opens a modal input box that
            ' blocks until answered; the timer types Games into it and presses OK.
            AnswerDialog("OK", "Games")
            frm.btnNew.PerformClick()
            Assert.Equal("Games", frm.lstLabel.Items(7))
            ' A new row gets 0000 as its link and NONE as its backdrop until edited, and it is
            ' appended at index 7 and selected.
            Assert.Equal("0000", frm.lstPlugin.Items(7))
            Assert.Equal("NONE", frm.lstBackdrop.Items(7))
            Assert.Equal(7, frm.lstLabel.SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub Edit_CombosFillIDsAndPluginTakesDigitsOnly()
        Using frm = OpenForm()
            ' Index 5 of the plugin combo is Weather, and picking it writes its ID 2600 into the
            ' link box.
            frm.cmbPlugin.SelectedIndex = 5
            Assert.Equal("2600", frm.txtPlugin.Text)
            frm.cmbBackdrop.SelectedIndex = 4
            Assert.Equal("settings.png", frm.txtBackDrop.Text)

            ' OnKeyPress is protected on Control, so it is reached by reflection to raise KeyPress
            ' on the link box as if the keys were typed; the handler marks a letter Handled so it
            ' is dropped, and lets a digit through.
            Dim onKeyPress = GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim keyLetter As New KeyPressEventArgs("a"c)
            Dim keyDigit As New KeyPressEventArgs("7"c)
            onKeyPress.Invoke(frm.txtPlugin, {keyLetter})
            onKeyPress.Invoke(frm.txtPlugin, {keyDigit})
            Assert.True(keyLetter.Handled)
            Assert.False(keyDigit.Handled)
        End Using
    End Sub

    <Fact>
    Public Sub Save_StoresEditedRowListsAndOptionsOnlyWithARowSelected()
        Using frm = OpenForm()
            ' Save works on the selected row, so row 1 is chosen before its three boxes are
            ' edited.
            frm.lstLabel.SelectedIndex = 1
            frm.txtLabel.Text = "Songs"
            frm.txtPlugin.Text = "30"
            frm.txtBackDrop.Text = "songs"
            frm.chkRSS.Checked = False
            frm.radAlways.Checked = True
            frm.chkTopBar.Checked = True
            ' Index 2 is Red, which Save stores as its code FFFF3333 rather than its name.
            frm.cmbDiffuse.SelectedIndex = 2
            frm.btnSave.PerformClick()

            ' Save writes into the module's arrays in place: row 1 changes and the length stays 7.
            Assert.Equal({"TV", "Songs", "Pictures"}, mdlBlackGlass.strItemLabel.Take(3))
            Assert.Equal(7, mdlBlackGlass.strItemLabel.Length)
            Assert.Equal("30", mdlBlackGlass.strItemLink(1))
            Assert.Equal("songs", mdlBlackGlass.strItemBG(1))
            Assert.False(mdlBlackGlass.bolRSS)
            ' The radio and check box are stored as the words ALWAYS and YES, and the untouched
            ' preset combo keeps DEF.
            Assert.Equal("ALWAYS", mdlBlackGlass.strWeatherType)
            Assert.Equal("YES", mdlBlackGlass.strTopBar)
            Assert.Equal("FFFF3333", mdlBlackGlass.strDiffuse)
            Assert.Equal("DEF", mdlBlackGlass.strPreset)
            Assert.True(frm.lblSaved.Visible)

            ' With no row selected, Save stores nothing: the top bar stays YES although the box
            ' was cleared, and the saved label is hidden.
            frm.lstLabel.SelectedIndex = -1
            frm.chkTopBar.Checked = False
            frm.btnSave.PerformClick()
            Assert.Equal("YES", mdlBlackGlass.strTopBar)
            Assert.False(frm.lblSaved.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Write_BuildsSkinFilesAndSavesMenuFile()
        ' Started from another folder, menuitems.ini is still written where the next start reads it.
        Environment.CurrentDirectory = IO.Path.GetTempPath()
        ' Nothing keeps menuitems.ini as it is; WithMenuFile still writes the earlier text back
        ' afterwards, because Save and WRITE change the file.
        WithMenuFile(Nothing, Sub()
                                  Using frm = OpenForm()
                                      frm.lstLabel.SelectedIndex = 1
                                      frm.txtLabel.Text = "Songs"
                                      ' Saving first puts Songs into the module arrays, and the
                                      ' skin files below are built from those arrays.
                                      frm.btnSave.PerformClick()
                                      ' The first WRITE is answered No; the skin files read below
                                      ' are still built in the XML\SKIN folder beside the exe.
                                      AnswerDialog("No")
                                      frm.btnWrite.PerformClick()

                                      ' Cancelling the skin folder dialog ends WRITE with no copy and no message.
                                      AnswerDialog("Yes")
                                      AnswerDialog("Cancel")
                                      Dim tmrOK = AnswerDialog("OK")
                                      frm.btnWrite.PerformClick()
                                      ' The OK timer still runs because no message box with OK
                                      ' opened; it is stopped so it cannot answer a later dialog.
                                      Assert.True(tmrOK.Enabled)
                                      tmrOK.Stop()
                                  End Using

                                  Dim xMenu = XDocument.Parse(SkinFile("basichome.menuitems.xml"))
                                  ' Menu buttons are the controls that carry an id; the other
                                  ' controls have none.
                                  Dim xButtons = xMenu...<control>.Where(Function(x) x.<id>.Any)
                                  ' IDs are 100 plus the row index, in row order.
                                  Assert.Equal({"100", "101", "102", "103", "104", "105", "106"}, xButtons.Select(Function(x) x.<id>.Value))
                                  ' Left from the first button goes to the last one, and right
                                  ' from the last goes to the first.
                                  Assert.Equal("106", xButtons(0).<onleft>.Value)
                                  Assert.Equal("100", xButtons(6).<onright>.Value)
                                  ' Each button's parent holds a second control group with the
                                  ' neighbour labels: for TV, row 0, these are rows 4, 5 and 6
                                  ' wrapping round before it, then rows 1 to 3 after it.
                                  Dim xNeighbours = xButtons(0).Parent.<control>(1).<control>
                                  Assert.Equal({"Weather", "Settings", "Radio", "Songs", "Pictures", "Videos"}, xNeighbours.Select(Function(x) x.<label>.Value))
                                  ' The Weather neighbour focuses 104, the button of row 4.
                                  Assert.Equal("Control.SetFocus(104)", xNeighbours(0).<onclick>.Value)

                                  Dim xBG = XDocument.Parse(SkinFile("basichome.bg.xml"))...<control>
                                  Assert.Equal(6, xBG.Count)
                                  ' The shared videos backdrop gets one control, visible for 1000
                                  ' and for both rows that use it, 100 and 103.
                                  Assert.Equal("Control.IsVisible(1000)|Control.IsVisible(100)|Control.IsVisible(103)", xBG(0).<visible>.Value)

                                  ' With mode MENU, the weather overlay shows only while the
                                  ' weather row's button 104 has focus.
                                  Assert.Equal("Control.HasFocus(104)", XDocument.Parse(SkinFile("basichome.weather.xml"))...<visible>.Value)
                                  Dim xDefault = XDocument.Parse(SkinFile("basichome.default.items.xml"))...<control>(0)
                                  Assert.Equal({"106", "TV", "1", "106", "101"}, {xDefault.<id>.Value, xDefault.<label>.Value, xDefault.<hyperlink>.Value, xDefault.<onleft>.Value, xDefault.<onright>.Value})
                                  Dim xHome = XDocument.Parse(SkinFile("basichome.xml"))
                                  ' Both weather and RSS are imported because the mode is MENU and
                                  ' RSS is on.
                                  Assert.Equal({"basichome.bg.xml", "basichome.default.items.xml", "basichome.menuitems.xml", "basichome.overlay.xml", "basichome.weather.xml", "basichome.rss.xml"}, xHome...<import>.Select(Function(x) x.Value))
                                  Assert.Equal("FF3399FF", xHome...<colordiffuse>.Value)
                                  ' These two files are only parsed, to show that they were
                                  ' written as well-formed XML.
                                  XDocument.Parse(SkinFile("basichome.overlay.xml"))
                                  XDocument.Parse(SkinFile("basichome.rss.xml"))

                                  ' Clearing the module values before the reload shows that the
                                  ' values come back from the menu file WRITE saved.
                                  SetItems({""}, {""}, {""})
                                  mdlBlackGlass.bolRSS = False
                                  mdlBlackGlass.strDiffuse = Nothing
                                  mdlBlackGlass.LoadMenuSettings()
                                  ' Songs comes back from the file, so WRITE saved the edited row.
                                  Assert.Equal({"TV", "Songs", "Pictures", "Videos", "Weather", "Settings", "Radio"}, mdlBlackGlass.strItemLabel)
                                  Assert.Equal(strLinks, mdlBlackGlass.strItemLink)
                                  Assert.Equal(strBGs, mdlBlackGlass.strItemBG)
                                  Assert.True(mdlBlackGlass.bolRSS)
                                  Assert.Equal({"MENU", "FF3399FF", "DEF", "NO"}, {mdlBlackGlass.strWeatherType, mdlBlackGlass.strDiffuse, mdlBlackGlass.strPreset, mdlBlackGlass.strTopBar})
                              End Sub)
    End Sub

    <Fact>
    Public Sub Copy_TakesGeneratedXmlAndFoldersButNotTemplatesOrRunme()
        ' Both folders get a trailing separator because the file and folder names below are joined
        ' to them by plain concatenation.
        Dim strSrc As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName()) & IO.Path.DirectorySeparatorChar
        Dim strDest As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName()) & IO.Path.DirectorySeparatorChar
        IO.Directory.CreateDirectory(strSrc & "media")
        IO.Directory.CreateDirectory(strSrc & "RUNME")
        IO.Directory.CreateDirectory(strDest)
        For Each strFile In {"basichome.xml", "DEF.basichome.template.xml", "details.txt", "media/a.png", "RUNME/runme.bat"}
            IO.File.WriteAllText(strSrc & strFile, strFile)
        Next

        ' CopyFiles is given the source folder first and the destination second.
        mdlBlackGlass.CopyFiles(strSrc, strDest)

        Assert.True(IO.File.Exists(strDest & "basichome.xml"))
        Assert.True(IO.File.Exists(strDest & "media/a.png"))
        ' Preset templates, text files and the RUNME folder are left behind, while the generated
        ' XML and the media folder are copied.
        Assert.False(IO.File.Exists(strDest & "DEF.basichome.template.xml"))
        Assert.False(IO.File.Exists(strDest & "details.txt"))
        Assert.False(IO.Directory.Exists(strDest & "RUNME"))
    End Sub

    <Fact>
    Public Sub Details_ShowsPresetAndTogglesWidth()
        Using frm = OpenForm()
            ' The first click fills the details text and preview and widens the form; the second
            ' click restores the width and the button text.
            frm.btnDetail.PerformClick()
            Assert.StartsWith("Default preset", frm.lbldetails.Text)
            Assert.NotNull(frm.pboxPreview.Image)
            Assert.Equal(991, frm.Width)
            Assert.Equal("Hide", frm.btnDetail.Text)
            frm.btnDetail.PerformClick()
            Assert.Equal(616, frm.Width)
            Assert.Equal("Details", frm.btnDetail.Text)
        End Using
    End Sub

End Class
