''' <summary>
''' Holds the shared settings state and turns text templates into skin XML files under XML\SKIN
''' beside the executable. LoadSettings reads settings.ini into parallel name/code lists,
''' LoadMenuSettings reads menuitems.ini into the parallel menu item arrays and single options, and
''' LoadXML reads one preset's templates into the strXML strings. The Create methods then replace
''' #-prefixed placeholders in those strings and hand the text to WriteFile, so LoadXML must run
''' before them. CreateMenu or CreateMenuNew sets strWeatherItem, which CreateWeather and the
''' background builders read, so menu generation has to come first. SaveMenuFile writes
''' menuitems.ini back in the format LoadMenuSettings reads.
''' </summary>
Module mdlBlackGlass

    ''' <summary>
    ''' Parallel with strItemLink and strItemBG: index i in all three describes the same menu item.
    ''' The arrays start with one empty slot, which the first loaded ITEM overwrites.
    ''' </summary>
    Public strItemLabel(0) As String
    Public strItemLink(0) As String
    Public strItemBG(0) As String
    ''' <summary>
    ''' Name/ID pairs from PLUGIN lines, kept parallel with strItemPluginID by LoadSettings.
    ''' </summary>
    Public strItemPluginName(0) As String
    Public strItemPluginID(0) As String
    Public strItemFanartName(0) As String
    Public strItemFanartID(0) As String
    ''' <summary>
    ''' Name/code pairs from PRESET lines. LoadSettings grows both arrays together, so they always
    ''' have equal length.
    ''' </summary>
    Public strPresetName(0) As String
    Public strPresetCode(0) As String
    Public strDifName(0) As String
    Public strDifCode(0) As String
    ''' <summary>
    ''' Decides whether CreateBasicHome adds the RSS import. Only the exact value TRUE in
    ''' menuitems.ini keeps it on.
    ''' </summary>
    Public bolRSS As Boolean = True
    ''' <summary>
    ''' Holds ALWAYS, MENU or FALSE, because LoadMenuSettings rejects any other value. FALSE drops
    ''' the weather import, and ALWAYS pins the weather control to ID 198.
    ''' </summary>
    Public strWeatherType As String = "MENU"
    ''' <summary>
    ''' Read from menuitems.ini and written back unchanged by SaveMenuFile.
    ''' </summary>
    Public strPreset As String
    ''' <summary>
    ''' Substituted for #DIFFUSE in the menu files and for XXXXXXXX in basichome.xml.
    ''' </summary>
    Public strDiffuse As String
    Public strTopBar As String
    ''' <summary>
    ''' Stays Nothing until a menu item with link 2600 is processed. If several items have that
    ''' link, the last one processed wins.
    ''' </summary>
    Public strWeatherItem As String '<-- ID of the weather menu item
    ''' <summary>
    ''' Opening text for files built from many fragments. Each such builder starts from this and
    ''' appends xmlEndFile last, so the fragments sit inside one controls element.
    ''' </summary>
    Public Const xmlStartFile As String = "<?xml version=""1.0"" encoding=""utf-8"" ?>" & vbCrLf & _
                            "<window>" & vbCrLf & _
                            "<controls>" & vbCrLf

    Public Const xmlEndFile As String = "</controls>" & vbCrLf & _
                                        "</window>"

    '--- XML File header for XMl Files ---
    Public strXMLDefItems As String 'default menu intial load
    ''' <summary>
    ''' Template for a single menu item. It is appended once per item, and its placeholders are
    ''' replaced before the next copy is appended.
    ''' </summary>
    Public strXMLMenuItems As String
    Public strXMLWeather As String
    Public strXMLBasicHome As String
    Public strXMLOverLay As String 'Main OverLay
    Public strXMLTime As String
    Public strXMLBGMulti As String
    Public strXMLBGWeather As String
    Public strXMLBGFanart As String
    Public strXMLRSS As String
    Public strXMLBG As String

    ''' <summary>
    ''' Returns the executable's folder with its trailing separator. InStrRev gives a 1-based
    ''' position, and that same number used as a length keeps the separator. For "C:\app\tool.exe",
    ''' x is 7 and the result is "C:\app\". Callers therefore append names with no leading
    ''' separator.
    ''' </summary>
    Public Function GetPath() As String

        Dim strPath As String = System.Reflection.Assembly.GetExecutingAssembly.Location
        Dim x As Integer = InStrRev(strPath, IO.Path.DirectorySeparatorChar)
        strPath = strPath.Substring(0, x)
        Return strPath

    End Function

    ''' <summary>
    ''' Loads the nine templates of one preset into the strXML fields. Each file is named
    ''' "&lt;preset&gt;.basichome.&lt;part&gt;.template.xml" inside XML\TEMPLATES\&lt;preset&gt;.
    ''' </summary>
    Public Sub LoadXML(ByVal strPreset As String)

        Dim strPath = GetPath() & "\XML\TEMPLATES\" & strPreset & "\"

        ' If any read fails, the fields loaded before the failure keep their new text and the rest
        ' keep their earlier values. The error is only shown, so the callers carry on.
        Try

            If System.IO.Directory.Exists(strPath) Then
                strXMLDefItems = LoadTextFile(strPath & strPreset & ".basichome.default.items.template.xml")
                strXMLMenuItems = LoadTextFile(strPath & strPreset & ".basichome.menuitems.template.xml")
                strXMLWeather = LoadTextFile(strPath & strPreset & ".basichome.weather.template.xml")
                strXMLBasicHome = LoadTextFile(strPath & strPreset & ".basichome.template.xml")
                strXMLOverLay = LoadTextFile(strPath & strPreset & ".basichome.overlay.template.xml")
                strXMLBGMulti = LoadTextFile(strPath & strPreset & ".basichome.bg.multi.template.xml")
                strXMLBGWeather = LoadTextFile(strPath & strPreset & ".basichome.bg.weather.template.xml")
                strXMLBGFanart = LoadTextFile(strPath & strPreset & ".basichome.bg.fanart.template.xml")
                strXMLRSS = LoadTextFile(strPath & strPreset & ".basichome.rss.template.xml")

            Else

                ' A missing directory leaves every template field as it was.
                MsgBox("Directory not found! Please check the preset code in settings.ini matches the directoy name! the preset that im trying to load is " & strPreset)

            End If


        Catch ex As Exception

            MsgBox(ex.Message)
            MsgBox("An unknown error has occured!" & vbCrLf & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reads settings.ini lines of the form KEY=name;code. Lines whose key is not PLUGIN, FANART,
    ''' DIFFUSE or PRESET are ignored, including lines that start with ":".
    ''' </summary>
    Public Sub LoadSettings()

        '--- START OF PLUGIN SETTINGS ---

        Using objIO As New System.IO.StreamReader(GetPath() & "settings.ini")

        ' These flags are local, so each call starts the lists again from slot 0. Calling
        ' LoadSettings twice replaces the lists rather than extending them.
        Dim bolFirstDif As Boolean = True
        Dim bolFirstPlug As Boolean = True
        Dim bolFirstFanart As Boolean = True
        Dim bolFirstPreset As Boolean = True

        Do While Not objIO.EndOfStream
            Dim strBuffer As String = objIO.ReadLine
            ' Splits on every "=", and only parts 0 and 1 are read, so any text after a second "="
            ' is dropped. A known key with no "=" after it has no part 1 and throws.
            Dim strSplit() As String = strBuffer.Split("=")
            Select Case strSplit(0)

                Case "PLUGIN"

                    ' Needs at least two ";" fields. With one field, strSetting(1) throws
                    ' IndexOutOfRangeException.
                    Dim strSetting() As String = strSplit(1).Split(";")


                    ' The length before resizing is the index of the new slot. With two plugins
                    ' loaded the length is 2, so ReDim Preserve (2) makes room at index 2.
                    Dim intArraySize As Integer = strItemPluginName.Length

                    If bolFirstPlug = True Then

                        ' The first entry shrinks the arrays back to one slot, which drops entries
                        ' left from an earlier call. It then overwrites slot 0 instead of
                        ' appending after the initial empty element.
                        ReDim Preserve strItemPluginName(0)
                        ReDim Preserve strItemPluginID(0)

                        strItemPluginName(0) = strSetting(0)
                        strItemPluginID(0) = strSetting(1)

                        bolFirstPlug = False

                    Else

                        ReDim Preserve strItemPluginName(intArraySize)
                        ReDim Preserve strItemPluginID(intArraySize)

                        strItemPluginName(intArraySize) = strSetting(0)
                        strItemPluginID(intArraySize) = strSetting(1)

                    End If

                Case "FANART"

                    Dim strSetting() As String = strSplit(1).Split(";")


                    Dim intArraySize As Integer = strItemFanartName.Length

                    If bolFirstFanart = True Then

                        ReDim Preserve strItemFanartName(0)
                        ReDim Preserve strItemFanartID(0)

                        strItemFanartName(0) = strSetting(0)
                        strItemFanartID(0) = strSetting(1)

                        bolFirstFanart = False

                    Else

                        ReDim Preserve strItemFanartName(intArraySize)
                        ReDim Preserve strItemFanartID(intArraySize)

                        strItemFanartName(intArraySize) = strSetting(0)
                        strItemFanartID(intArraySize) = strSetting(1)

                    End If
                ' These are the selectable diffuse name/code pairs. The DIFFUSE line in
                ' menuitems.ini is separate and sets the single strDiffuse value.
                Case "DIFFUSE"

                    Dim strSetting() As String = strSplit(1).Split(";")


                    Dim intArraySize As Integer = strDifName.Length

                    If bolFirstDif = True Then

                        ReDim Preserve strDifName(0)
                        ReDim Preserve strDifCode(0)

                        strDifName(0) = strSetting(0)
                        strDifCode(0) = strSetting(1)

                        bolFirstDif = False

                    Else

                        ReDim Preserve strDifName(intArraySize)
                        ReDim Preserve strDifCode(intArraySize)

                        strDifName(intArraySize) = strSetting(0)
                        strDifCode(intArraySize) = strSetting(1)

                    End If
                Case "PRESET"

                    Dim strSetting() As String = strSplit(1).Split(";")


                    Dim intArraySize As Integer = strPresetName.Length

                    If bolFirstPreset = True Then

                        ReDim Preserve strPresetName(0)
                        ReDim Preserve strPresetCode(0)

                        strPresetName(0) = strSetting(0)
                        strPresetCode(0) = strSetting(1)

                        bolFirstPreset = False

                    Else

                        ReDim Preserve strPresetName(intArraySize)
                        ReDim Preserve strPresetCode(intArraySize)

                        strPresetName(intArraySize) = strSetting(0)
                        strPresetCode(intArraySize) = strSetting(1)

                    End If

            End Select

        Loop

        End Using

    End Sub

    ''' <summary>
    ''' Reads menuitems.ini. ITEM lines (label;link;background) build the three parallel item
    ''' arrays, and the other keys set single options.
    ''' </summary>
    Public Sub LoadMenuSettings()

        '--- START OF MENU SETTINGS ---

        Using objIO As New System.IO.StreamReader(GetPath() & "menuitems.ini")

        Dim bolFirst As Boolean = True

        Do While Not objIO.EndOfStream
            Dim strBuffer As String = objIO.ReadLine
            Dim strSplit() As String = strBuffer.Split("=")
            Select Case strSplit(0)

                Case "ITEM"

                    ' An ITEM line needs three ";" fields, or the index 2 reads below throw.
                    Dim strSetting() As String = strSplit(1).Split(";")


                    Dim intArraySize As Integer = strItemLabel.Length

                    If bolFirst = True Then

                        ReDim Preserve strItemLabel(0)
                        ReDim Preserve strItemLink(0)
                        ReDim Preserve strItemBG(0)

                        strItemLabel(0) = strSetting(0)
                        strItemLink(0) = strSetting(1)
                        strItemBG(0) = strSetting(2)

                        bolFirst = False

                    Else

                        ReDim Preserve strItemLabel(intArraySize)
                        ReDim Preserve strItemLink(intArraySize)
                        ReDim Preserve strItemBG(intArraySize)

                        strItemLabel(intArraySize) = strSetting(0)
                        strItemLink(intArraySize) = strSetting(1)
                        strItemBG(intArraySize) = strSetting(2)


                    End If

                Case "RSS"

                    ' The comparison is case-sensitive, so "true" or "True" also turns RSS off.
                    If strSplit(1) = "TRUE" Then

                        bolRSS = True

                    Else

                        bolRSS = False

                    End If

                Case "WEATHER"

                    ' An invalid value keeps the current strWeatherType, which is MENU on a first
                    ' load.
                    If strSplit(1) = "ALWAYS" Or strSplit(1) = "MENU" Or strSplit(1) = "FALSE" Then

                        strWeatherType = strSplit(1)

                    Else

                        MsgBox("Weather type is invalid!, defaults have been loaded!")

                    End If

                Case "DIFFUSE"

                    ' The value is stored whole, without splitting on ";".
                    strDiffuse = strSplit(1)

                Case "PRESET"

                    strPreset = strSplit(1)

                Case "TOPBAR"

                    strTopBar = strSplit(1)

            End Select

        Loop

        End Using

    End Sub

    ''' <summary>
    ''' Reads a file relative to the executable folder. The parameter is reused to hold the file's
    ''' text.
    ''' </summary>
    Public Function LoadXMLBG(ByVal strFileName As String) As String

        Dim objIO As New System.IO.StreamReader(GetPath() & strFileName)
        strFileName = objIO.ReadToEnd
        objIO.Close()
        Return strFileName

    End Function

    ''' <summary>
    ''' Reads a fixed weather template directly under XML\TEMPLATES, outside any preset folder. The
    ''' result is returned by assigning to the function name.
    ''' </summary>
    Public Function LoadXMLCurWeather() As String

        Dim objIO As New System.IO.StreamReader(GetPath() & "\XML\TEMPLATES\basichome.bg.weather.template.xml")
        LoadXMLCurWeather = objIO.ReadToEnd
        objIO.Close()

    End Function

    ''' <summary>
    ''' Takes a full path and returns the file's entire text.
    ''' </summary>
    Public Function LoadTextFile(ByVal strFileName As String) As String

        Dim objIO As New System.IO.StreamReader(strFileName)
        LoadTextFile = objIO.ReadToEnd
        objIO.Close()

    End Function


    ''' <summary>
    ''' Resizes the three item arrays together. ReDim (x) gives length x + 1, so the result depends
    ''' on which branch runs.
    ''' </summary>
    Public Sub MenuItemCount(ByVal x As Integer)

        ' When x equals the current length, nothing changes.
        If x = strItemLabel.Length Then

        ElseIf x < strItemLabel.Length Then

            ' Trims the arrays to x + 1 entries. A length of 5 with x = 3 leaves indices 0 to 3.
            ReDim Preserve strItemLabel(x)
            ReDim Preserve strItemLink(x)
            ReDim Preserve strItemBG(x)


        ElseIf x > strItemLabel.Length Then

            ' Grows the arrays one slot at a time and fills each new slot with placeholder values.
            ' From length 3 with x = 5, indices 3, 4 and 5 are added, giving length 6.
            For i As Integer = strItemLabel.Length To x

                ReDim Preserve strItemLabel(i)
                ReDim Preserve strItemLink(i)
                ReDim Preserve strItemBG(i)

                strItemLabel(i) = "LABEL"
                strItemLink(i) = "100" '<-- no link
                strItemBG(i) = "FOLDER"

            Next

        End If

    End Sub

    ''' <summary>
    ''' Fills the default-items template from item 0 and its wrapped neighbours. Labels are read at
    ''' indices 1 to 3 and down to the last index minus 2, so fewer than four items throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Sub CreateDefMenu()

        Dim strDefItems As String = strXMLDefItems
        Dim strDefItemLabel As String = strItemLabel(0)
        Dim strDefItemLink As String = strItemLink(0)
        ' With eight items, the ID is 7 + 100 = 107, and #PREV below also becomes 107.
        Dim strDefItemID As String = strItemLabel.Count - 1 + 100
        Dim intDefPrev As Integer = strItemLabel.Count - 1

        ' Replacement order matters only where one placeholder is a prefix of another. The #LBL
        ' names begin differently from #LABEL, #NEXT and #PREV, so they are not touched early.
        strDefItems = strDefItems.Replace("#LABEL", strDefItemLabel)
        strDefItems = strDefItems.Replace("#LINK", strDefItemLink)
        strDefItems = strDefItems.Replace("#NEXT", "101")
        strDefItems = strDefItems.Replace("#PREV", intDefPrev + 100)
        strDefItems = strDefItems.Replace("#ID", strDefItemID)
        strDefItems = strDefItems.Replace("#LBLNEXTA", strItemLabel(1))
        strDefItems = strDefItems.Replace("#LBLPREVA", strItemLabel(intDefPrev))
        strDefItems = strDefItems.Replace("#LBLNEXTB", strItemLabel(2))
        strDefItems = strDefItems.Replace("#LBLPREVB", strItemLabel(intDefPrev - 1))
        strDefItems = strDefItems.Replace("#LBLNEXTC", strItemLabel(3))
        strDefItems = strDefItems.Replace("#LBLPREVC", strItemLabel(intDefPrev - 2))
        strDefItems = strDefItems.Replace("#DIFFUSE", strDiffuse)

        WriteFile(GetPath() & "XML\SKIN\basichome.default.items.xml", strDefItems)

    End Sub


    ''' <summary>
    ''' Builds the menu file with IDs of index + 101. The loop covers every item but the last, which
    ''' is added after the loop with its own wrap-round values.
    ''' </summary>
    Public Sub CreateMenu()

        Dim strSort As String = xmlStartFile '<-- Sort Menu

        Dim intCount As Integer = strItemLabel.Length - 1
        Dim x As Integer

        'x will represent the item number of how many fro mthe first link (e.g 101 being 1 from 100)
        '--- TEXT FILE will group /items and xml will group /controls   ---

        For x = 0 To intCount - 1

            ' Placeholders are replaced across the whole accumulated string. Each appended copy
            ' must be resolved before the next is appended, because earlier copies no longer
            ' contain any placeholders.
            strSort += strXMLMenuItems

            Dim strNextLabelA1, strNextLabelB1, strNextLabelC1, strPrevLabelA1, strPrevLabelB1, strPrevLabelC1 As String
            ' With eight items (intCount 7), IDs run from 101 to 108.
            Dim strID As String = x + 101
            Dim strLabel1 As String = strItemLabel(x)
            Dim strLink As String = strItemLink(x)
            Dim strNextA, strNextB, strPrevA, strPrevB As String

            ' The first item wraps backwards: PrevA is intCount + 101, the last item's ID, and
            ' PrevB is the one before it.
            If x = 0 Then

                strNextA = 102
                strPrevA = intCount + 101
                strNextB = 103
                strPrevB = intCount + 100
                ' Each of these dialogs waits to be dismissed before generation continues.
                MsgBox(intCount)

                strNextLabelA1 = strItemLabel(1)
                strPrevLabelA1 = strItemLabel(intCount)
                strNextLabelB1 = strItemLabel(2)
                strPrevLabelB1 = strItemLabel(intCount - 1)
                strNextLabelC1 = strItemLabel(3)
                strPrevLabelC1 = strItemLabel(intCount - 2)

                MsgBox(strNextLabelA1)
                MsgBox(strPrevLabelA1)
                MsgBox(strNextLabelB1)
                MsgBox(strPrevLabelB1)
                MsgBox(strNextLabelC1)
                MsgBox(strPrevLabelC1)

            Else

                ' Neighbours two or three away wrap round the ends of the list.
                strNextA = x + 2 + 100
                ' NextA is the following item's ID (x + 1 + 101) and PrevA the preceding one's (x
                ' - 1 + 101). With 8 items, x = 6 gives NextB = (8 Mod 8) + 101 = 101, and x = 1
                ' gives PrevB = (7 Mod 8) + 101 = 108.
                strPrevA = x + 100
                strNextB = (x + 2) Mod (intCount + 1) + 101
                strPrevB = (x - 2 + intCount + 1) Mod (intCount + 1) + 101

                strNextLabelA1 = strItemLabel(x + 1)
                strPrevLabelA1 = strItemLabel(x - 1)
                strNextLabelB1 = strItemLabel((x + 2) Mod (intCount + 1))
                strPrevLabelB1 = strItemLabel((x - 2 + intCount + 1) Mod (intCount + 1))
                strNextLabelC1 = strItemLabel((x + 3) Mod (intCount + 1))
                strPrevLabelC1 = strItemLabel((x - 3 + intCount + 1) Mod (intCount + 1))

                MsgBox(strNextLabelA1)
                MsgBox(strPrevLabelA1)
                MsgBox(strNextLabelB1)
                MsgBox(strPrevLabelB1)
                MsgBox(strNextLabelC1)
                MsgBox(strPrevLabelC1)

            End If

            'LINK will be the ID of a link on our xml file (e.g link to more pages)

            If strLink = "2600" Then

                ' Link 2600 marks the weather item. Its ID feeds CreateWeather and lets the
                ' background builders swap in the weather background for it.
                strWeatherItem = strID

            End If


            strSort = strSort.Replace("#LABEL", strLabel1)
            strSort = strSort.Replace("#LINK", strLink)

            strSort = strSort.Replace("#NEXTA", strNextA)
            strSort = strSort.Replace("#PREVA", strPrevA)
            strSort = strSort.Replace("#NEXTB", strNextB)
            strSort = strSort.Replace("#PREVB", strPrevB)

            strSort = strSort.Replace("#LBLNEXTA", strNextLabelA1)
            strSort = strSort.Replace("#LBLPREVA", strPrevLabelA1)
            strSort = strSort.Replace("#LBLNEXTB", strNextLabelB1)
            strSort = strSort.Replace("#LBLPREVB", strPrevLabelB1)
            strSort = strSort.Replace("#LBLNEXTC", strNextLabelC1)
            strSort = strSort.Replace("#LBLPREVC", strPrevLabelC1)

            strSort = strSort.Replace("#ID", strID)

        Next 'next item on list

        ' The last item has ID Length + 100, matching index + 101. With 8 items it gets ID 108,
        ' NEXTA 101, PREVA 107, NEXTB 102 and PREVB 106. The label reads down to Length - 4 need
        ' at least four items.
        Dim iListCount As Integer = strItemLabel.Length

        strSort += strXMLMenuItems
        strSort = strSort.Replace("#LABEL", strItemLabel.LastOrDefault)
        strSort = strSort.Replace("#LINK", strItemLink.LastOrDefault)
        strSort = strSort.Replace("#NEXTA", "101")
        strSort = strSort.Replace("#PREVA", iListCount - 1 + 100)
        strSort = strSort.Replace("#NEXTB", "102")
        strSort = strSort.Replace("#PREVB", iListCount - 2 + 100)
        strSort = strSort.Replace("#LBLNEXTA", strItemLabel(0))
        strSort = strSort.Replace("#LBLPREVA", strItemLabel(iListCount - 2))
        strSort = strSort.Replace("#LBLNEXTB", strItemLabel(1))
        strSort = strSort.Replace("#LBLPREVB", strItemLabel(iListCount - 3))
        strSort = strSort.Replace("#LBLNEXTC", strItemLabel(2))
        strSort = strSort.Replace("#LBLPREVC", strItemLabel(iListCount - 4))
        strSort = strSort.Replace("#ID", iListCount + 100)

        If strItemLink.LastOrDefault = "2600" Then

            ' The integer is converted implicitly to the string field.
            strWeatherItem = iListCount + 100

        End If

        strSort += xmlEndFile
        ' #DIFFUSE is left alone by the per-item replacements, so one pass here fills it in every
        ' fragment.
        strSort = strSort.Replace("#DIFFUSE", strDiffuse)

        WriteFile(GetPath() & "XML\SKIN\basichome.menuitems.xml", strSort)

    End Sub

    ''' <summary>
    ''' Builds the menu file with IDs of index + 100 and three wrapped neighbours on each side,
    ''' including the C pair that CreateMenu leaves unset.
    ''' </summary>
    Public Sub CreateMenuNew()

        '--- CREATE MENU FILE ---

        Dim strSort As String = xmlStartFile '<-- Sort Menu

        Dim intCount As Integer = strItemLabel.Length - 1

        For Each Item In strItemLabel

            Dim strNextLabelA1, strNextLabelB1, strNextLabelC1, strPrevLabelA1, strPrevLabelB1, strPrevLabelC1 As String

            ' LastIndexOf finds the last item with this label. If labels repeat, every copy takes
            ' the later item's index, ID and link. The index is held as a string, and VB's + with
            ' a number turns it back into numeric addition.
            Dim strItemNumber As String = Array.LastIndexOf(strItemLabel, Item)
            Dim strLabel1 As String = Item
            Dim strLink As String = strItemLink(strItemNumber)
            Dim strNextA, strNextB, strNextC, strPrevA, strPrevB, strPrevC As String

            If strLink = "2600" Then

                ' Uses the same index + 100 scheme as CreateNewBG, whose background IDs are
                ' compared with this value.
                strWeatherItem = strItemNumber + 100

            End If

            ' IDs here are index + 100, and the neighbours wrap round the ends. With eight items
            ' (intCount 7), item 0 gets NEXTA 101, PREVA 107, PREVB 106 and PREVC 105. Item 7 gets
            ' NEXTA 100, NEXTB 101, NEXTC 102 and PREVA 106. The edge branches read up to index 5
            ' and down to intCount - 5, so fewer than six items throws IndexOutOfRangeException.
            If strItemNumber = intCount Then

                strNextA = 100
                strPrevA = intCount - 1 + 100
                strNextB = 101
                strNextC = 102
                strPrevB = intCount - 2 + 100
                strPrevC = intCount - 3 + 100

                strNextLabelA1 = strItemLabel(0)
                strNextLabelB1 = strItemLabel(1)
                strNextLabelC1 = strItemLabel(2)
                strPrevLabelA1 = strItemLabel(intCount - 1)
                strPrevLabelB1 = strItemLabel(intCount - 2)
                strPrevLabelC1 = strItemLabel(intCount - 3)

            ElseIf strItemNumber = 0 Then

                strNextA = 101
                strPrevA = intCount + 100
                strNextB = 102
                strNextC = 103
                strPrevB = intCount - 1 + 100
                strPrevC = intCount - 2 + 100

                strNextLabelA1 = strItemLabel(1)
                strNextLabelB1 = strItemLabel(2)
                strNextLabelC1 = strItemLabel(3)
                strPrevLabelA1 = strItemLabel(intCount)
                strPrevLabelB1 = strItemLabel(intCount - 1)
                strPrevLabelC1 = strItemLabel(intCount - 2)

            ElseIf strItemNumber = 1 Then

                strNextA = 102
                strPrevA = 100
                strNextB = 103
                strNextC = 104
                strPrevB = intCount + 100
                strPrevC = intCount - 1 + 100

                strNextLabelA1 = strItemLabel(2)
                strNextLabelB1 = strItemLabel(3)
                strNextLabelC1 = strItemLabel(4)
                strPrevLabelA1 = strItemLabel(0)
                strPrevLabelB1 = strItemLabel(intCount)
                strPrevLabelC1 = strItemLabel(intCount - 1)


            ElseIf strItemNumber = 2 Then

                strNextA = 103
                strPrevA = 101
                strNextB = 104
                strNextC = 105
                strPrevB = 100
                strPrevC = intCount + 100

                strNextLabelA1 = strItemLabel(3)
                strNextLabelB1 = strItemLabel(4)
                strNextLabelC1 = strItemLabel(5)
                strPrevLabelA1 = strItemLabel(1)
                strPrevLabelB1 = strItemLabel(0)
                strPrevLabelC1 = strItemLabel(intCount)


            ElseIf strItemNumber = intCount - 1 Then

                strNextA = intCount + 100
                strPrevA = intCount - 2 + 100
                strNextB = 100
                strNextC = 101
                strPrevB = intCount - 3 + 100
                strPrevC = intCount - 4 + 100

                strNextLabelA1 = strItemLabel(intCount)
                strNextLabelB1 = strItemLabel(0)
                strNextLabelC1 = strItemLabel(1)
                strPrevLabelA1 = strItemLabel(intCount - 2)
                strPrevLabelB1 = strItemLabel(intCount - 3)
                strPrevLabelC1 = strItemLabel(intCount - 4)

            ElseIf strItemNumber = intCount - 2 Then

                strNextA = intCount - 1 + 100
                strPrevA = intCount - 3 + 100
                strNextB = intCount + 100
                strNextC = 100
                strPrevB = intCount - 4 + 100
                strPrevC = intCount - 5 + 100

                strNextLabelA1 = strItemLabel(intCount - 1)
                strNextLabelB1 = strItemLabel(intCount)
                strNextLabelC1 = strItemLabel(0)
                strPrevLabelA1 = strItemLabel(intCount - 3)
                strPrevLabelB1 = strItemLabel(intCount - 4)
                strPrevLabelC1 = strItemLabel(intCount - 5)


                'Default menu
            Else

                ' Middle items need three real items on each side, for example indices 3 and 4
                ' when there are eight items.
                strNextA = strItemNumber + 1 + 100
                strPrevA = strItemNumber - 1 + 100
                strNextB = strItemNumber + 2 + 100
                strNextC = strItemNumber + 3 + 100
                strPrevB = strItemNumber - 2 + 100
                strPrevC = strItemNumber - 3 + 100

                strNextLabelA1 = strItemLabel(strItemNumber + 1)
                strNextLabelB1 = strItemLabel(strItemNumber + 2)
                strNextLabelC1 = strItemLabel(strItemNumber + 3)
                strPrevLabelA1 = strItemLabel(strItemNumber - 1)
                strPrevLabelB1 = strItemLabel(strItemNumber - 2)
                strPrevLabelC1 = strItemLabel(strItemNumber - 3)

            End If

            'LINK will be the ID of a link on our xml file (e.g link to more pages)
            '--- TEXT FILE will group /items and xml will group /controls   ---

            strSort += strXMLMenuItems
            strSort = strSort.Replace("#LABEL", strLabel1)
            strSort = strSort.Replace("#LINK", strLink)
            strSort = strSort.Replace("#NEXTA", strNextA)
            strSort = strSort.Replace("#PREVA", strPrevA)
            strSort = strSort.Replace("#NEXTB", strNextB)
            strSort = strSort.Replace("#PREVB", strPrevB)
            strSort = strSort.Replace("#NEXTC", strNextC)
            strSort = strSort.Replace("#PREVC", strPrevC)
            strSort = strSort.Replace("#LBLNEXTA", strNextLabelA1)
            strSort = strSort.Replace("#LBLPREVA", strPrevLabelA1)
            strSort = strSort.Replace("#LBLNEXTB", strNextLabelB1)
            strSort = strSort.Replace("#LBLPREVB", strPrevLabelB1)
            strSort = strSort.Replace("#LBLNEXTC", strNextLabelC1)
            strSort = strSort.Replace("#LBLPREVC", strPrevLabelC1)
            ' The ID is numeric addition, so index "3" gives 103.
            strSort = strSort.Replace("#ID", strItemNumber + 100)


        Next 'next item on list

        strSort += xmlEndFile
        strSort = strSort.Replace("#DIFFUSE", strDiffuse)
        WriteFile(GetPath() & "XML\SKIN\basichome.menuitems.xml", strSort)

    End Sub

    ''' <summary>
    ''' Writes the weather file. If no item had link 2600, strWeatherItem is Nothing, and
    ''' String.Replace with a null value deletes the #ID placeholder.
    ''' </summary>
    Public Sub CreateWeather()

        Dim strWeather As String = strXMLWeather

        If strWeatherType = "ALWAYS" Then

            ' ALWAYS uses a fixed ID instead of following the menu's weather item.
            strWeather = strWeather.Replace("#ID", "198")

        Else

            strWeather = strWeather.Replace("#ID", strWeatherItem)

        End If


        WriteFile(GetPath() & "XML\SKIN\basichome.weather.xml", strWeather)

    End Sub

    ''' <summary>
    ''' Fills the main template with optional import lines and the diffuse and top bar values, then
    ''' writes it. The RSS file is written whether or not it is imported.
    ''' </summary>
    Public Sub CreateBasicHome()

        Dim strBasicHome As String = strXMLBasicHome
        Dim strRSS As String
        Dim strWeather As String

        If bolRSS = True Then

            strRSS = "<import>basichome.rss.xml</import>"
        Else

            strRSS = ""

        End If

        ' Only FALSE drops the weather import. MENU and ALWAYS both import it, and differ only in
        ' CreateWeather's ID.
        If strWeatherType = "FALSE" Then

            strWeather = ""

        Else

            strWeather = "<import>basichome.weather.xml</import>"

        End If

        strBasicHome = strBasicHome.Replace("#RSS", strRSS)
        strBasicHome = strBasicHome.Replace("#WEATHER", strWeather)
        strBasicHome = strBasicHome.Replace("XXXXXXXX", strDiffuse)
        strBasicHome = strBasicHome.Replace("#TOPBAR", strTopBar)

        WriteFile(GetPath() & "XML\SKIN\basichome.xml", strBasicHome)
        WriteFile(GetPath() & "XML\SKIN\basichome.rss.xml", strXMLRSS)

    End Sub
    ''' <summary>
    ''' Emits one background control for each distinct strItemBG value. That control is visible when
    ''' any menu item using the background is visible, using IDs of index + 101 to match CreateMenu.
    ''' </summary>
    Public Sub CreateBG()

        Dim strSort As String = xmlStartFile '<-- Sort Menu

        '--- CREATE BACKGROUND FILE ---

        Dim intCount As Integer = strItemBG.Length - 1
        Dim x As Integer

        ' Records the backgrounds already emitted. ReDim Preserve strDup(x) sizes it to x + 1 each
        ' time a new background is found, so skipped positions stay Nothing.
        Dim strDup(1) As String

        '--- CODE PROCESSING ---

        For x = 0 To intCount

            Dim strTempID As String = strItemBG(x)
            Dim strLink As String = "101"
            Dim strIFAppend As String = ")|"
            Dim strIFString As String = "Control.IsVisible("
            Dim strIFLast As String = ""
            Dim strUriID As String = ""
            Dim intDupIndex As Integer
            Dim strXMLTemp As String

            ' Backgrounds starting with "#" or ending in ".png" use the fanart template; anything
            ' else uses the multi-image template.
            If strItemBG(x).StartsWith("#") Or strItemBG(x).EndsWith(".png") Then

                strXMLTemp = strXMLBGFanart

            Else

                strXMLTemp = strXMLBGMulti

            End If

            'Insure the first condition dosent have the "|"
            If x = 0 Then

                ' Only the first processed item's condition is prefixed with
                ' Control.IsVisible(1000).
                strLink = "1000" + strIFAppend
                strIFLast = strIFString & strLink

            End If

            ' A background that is already in strDup is skipped, so each name produces exactly one
            ' control.
            intDupIndex = Array.IndexOf(strDup, strTempID)

            If intDupIndex = -1 Then

                ReDim Preserve strDup(x)
                Dim strBGIndex As Integer = -1


                'make sure same name wont be duplicated
                For Each strName As String In strItemBG

                    strBGIndex += 1
                    If strName = strTempID Then

                        Dim intItemID As Integer = strBGIndex
                        intItemID += 101
                        strLink = intItemID & strIFAppend
                        strIFLast = strIFLast & strIFString & strLink
                        strUriID = intItemID

                    End If

                Next
                strDup(x) = strTempID
                strIFLast = strIFLast.Trim("|")
                strXMLTemp = strXMLTemp.Replace("#FOLDER", strTempID)
                strXMLTemp = strXMLTemp.Replace("#VIS", strIFLast)

                ' strUriID is the ID of the last item using this background. If that is the
                ' weather item, the weather background template is used, with #VIS set to that
                ' single ID instead of the combined condition.
                If strUriID = strWeatherItem Then

                    strSort += strXMLBGWeather.Replace("#VIS", strUriID)

                Else

                    strSort += strXMLTemp

                End If

            End If

        Next 'next item on list

        strSort += xmlEndFile
        WriteFile(GetPath() & "XML\SKIN\basichome.bg.xml", strSort)

    End Sub

    ''' <summary>
    ''' Does the same as CreateBG but with IDs of index + 100, matching CreateMenuNew. intCount
    ''' tracks the position because For Each gives no index.
    ''' </summary>
    Public Sub CreateNewBG()

        Dim bolFirst As Boolean = False

        '--- CREATE BACKGROUND FILE ---


        Dim strSort As String = xmlStartFile '<-- Sort Menu

        Dim intCount As Integer = 0

        Dim strDup(1) As String

        '--- CODE PROCESSING ---

        For Each strTempID In strItemBG

            Dim strLink As String = "100"
            Dim strIFAppend As String = ")|"
            Dim strIFString As String = "Control.IsVisible("
            Dim strIFLast As String = ""
            Dim strUriID As String = ""
            Dim intDupIndex As Integer
            Dim strXMLTemp As String

            If strTempID.StartsWith("#") Or strTempID.EndsWith(".png") Then

                strXMLTemp = strXMLBGFanart

            Else

                strXMLTemp = strXMLBGMulti

            End If

            'Insure the first condition dosent have the "|"
            If bolFirst = False Then

                strLink = "1000" + strIFAppend 'Always Hide!
                strIFLast = strIFString & strLink
                bolFirst = True

            End If

            ' Positions whose background was already emitted still advance intCount, so strDup can
            ' gain Nothing gaps, as in CreateBG.
            intDupIndex = Array.IndexOf(strDup, strTempID)

            If intDupIndex = -1 Then

                ReDim Preserve strDup(intCount)
                Dim strBGIndex As Integer = -1
                Dim intItemID As Integer


                'make sure same name wont be duplicated
                For Each strName As String In strItemBG

                    strBGIndex += 1
                    If strName = strTempID Then

                        intItemID = strBGIndex
                        intItemID += 100
                        strLink = intItemID & strIFAppend
                        strIFLast = strIFLast & strIFString & strLink
                        strUriID = intItemID

                    End If

                Next
                strDup(intCount) = strTempID
                strIFLast = strIFLast.Trim("|")
                strXMLTemp = strXMLTemp.Replace("#FOLDER", strTempID)
                strXMLTemp = strXMLTemp.Replace("#VIS", strIFLast)

                ' Compared against the index + 100 value that CreateMenuNew stores.
                If strUriID = strWeatherItem Then

                    strSort += strXMLBGWeather.Replace("#VIS", strUriID)

                Else

                    strSort += strXMLTemp

                End If

            End If

            intCount += 1

        Next 'next item on list

        strSort += xmlEndFile
        WriteFile(GetPath() & "XML\SKIN\basichome.bg.xml", strSort)

    End Sub

    ''' <summary>
    ''' Writes menuitems.ini in the format LoadMenuSettings reads. The leading ":" line matches no
    ''' key, so it is ignored on reload. A label containing ";" or "=" would shift its fields when
    ''' the file is read back.
    ''' </summary>
    Public Sub SaveMenuFile()
        Dim strItems As String = ":THIS IS A COMMENT" & vbCrLf

        Dim intCount As Integer = strItemLabel.Length - 1
        For i As Integer = 0 To intCount
            Dim strTemp As String
            strTemp = "ITEM=" & strItemLabel(i) & ";" & strItemLink(i) & ";" & strItemBG(i) & vbCrLf
            strItems += strTemp
        Next
        Dim strOptions, strDiffuseMenu, strPresetMenu, strRSSMenu, strTopBarMenu, strWeather As String

        strOptions = vbCrLf
        strRSSMenu = ":Valid settings TRUE or FALSE" & vbCrLf & "RSS=REPLACE" & vbCrLf
        strWeather = ":Valid settings FALSE, ALWAYS or MENU" & vbCrLf & "WEATHER=REPLACE" & vbCrLf
        ' strWeatherType is written unchanged; it is already one of the three values
        ' LoadMenuSettings accepts.
        strWeather = strWeather.Replace("REPLACE", strWeatherType)

        If bolRSS = True Then

            ' Written as TRUE or FALSE, the exact words the RSS case compares against.
            strRSSMenu = strRSSMenu.Replace("REPLACE", "TRUE")

        Else

            strRSSMenu = strRSSMenu.Replace("REPLACE", "FALSE")

        End If

        strDiffuseMenu = "DIFFUSE=" & strDiffuse & vbCrLf
        strPresetMenu = "PRESET=" & strPreset & vbCrLf
        strTopBarMenu = "TOPBAR=" & strTopBar & vbCrLf
        strOptions += strRSSMenu & strWeather & strDiffuseMenu & strPresetMenu & strTopBarMenu
        strItems += strOptions

        WriteFile(GetPath() & "menuitems.ini", strItems)

    End Sub

    Public Sub CreateOverlay()

        ' The overlay template is copied without any placeholder replacement.
        WriteFile(GetPath() & "XML\SKIN\basichome.overlay.xml", strXMLOverLay)

    End Sub

    ''' <summary>
    ''' False overwrites instead of appending, and WriteLine adds a trailing line break. Any
    ''' exception is caught and shown, and the callers go on.
    ''' </summary>
    Public Sub WriteFile(strFile As String, ByVal strString As String)

        Try
            ' StreamWriter writes UTF-8 by default, which matches the encoding declared in
            ' xmlStartFile.
            Dim objOutFile As New System.IO.StreamWriter(strFile, False)
            objOutFile.WriteLine(strString)
            objOutFile.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the subdirectory tree of strSrcDir into strDestDir, then copies the top-level .xml
    ''' files that are not templates.
    ''' </summary>
    Public Sub CopyFiles(ByVal strSrcDir As String, ByVal strDestDir As String)

        Dim strDestSubDir As String

        'COPY DIRECTORIES
        For Each strSrcSubDir In My.Computer.FileSystem.GetDirectories _
                                 (strSrcDir, FileIO.SearchOption.SearchAllSubDirectories)

            ' The check is a case-sensitive substring test on the full path. It skips any
            ' directory whose path contains RUNME anywhere, including directories below one named
            ' that way.
            If Not strSrcSubDir.Contains("RUNME") Then
                Dim iSrcLen As Integer = strSrcDir.Count
                ' The relative part is whatever follows the source path. With src "C:\a\" and dest
                ' "D:\b\", "C:\a\x\y" becomes "x\y" and the target becomes "D:\b\x\y\".
                Dim strRelativeSubdir As String = strSrcSubDir.Substring(iSrcLen)
                strDestSubDir = strDestDir & strRelativeSubdir & "\"

                System.IO.Directory.CreateDirectory(strDestSubDir) '<-- This will create the same folder you have copied to destination folder. If already exists, then VB will automagically ignore it

                For Each strSrcFile As String In System.IO.Directory.GetFiles(strSrcSubDir)

                    Dim strBuffer() As String = strSrcFile.Split(IO.Path.DirectorySeparatorChar)
                    Dim iBuffer As Integer = strBuffer.Length - 1
                    ' The file name is the last path segment, and existing files are overwritten.
                    System.IO.File.Copy(strSrcFile, strDestSubDir & strBuffer(iBuffer), True)
                Next
            End If

        Next

        'COPY TOP FILES
        For Each strSrcFile As String In System.IO.Directory.GetFiles(strSrcDir)

            Dim strBuffer() As String = strSrcFile.Split(IO.Path.DirectorySeparatorChar)
            Dim iBuffer As Integer = strBuffer.Length - 1
            ' Template files at the top level stay behind; only generated or plain .xml files are
            ' copied.
            If strBuffer(iBuffer).EndsWith(".xml") And Not strBuffer(iBuffer).EndsWith("template.xml") Then
                System.IO.File.Copy(strSrcFile, strDestDir & strBuffer(iBuffer), True)
            End If
        Next

    End Sub

End Module
