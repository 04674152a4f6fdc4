''' <summary>
''' Edits a menu whose rows are spread across three index-aligned list boxes holding a label, a
''' plugin ID and a backdrop, with the selection in lstLabel driving the other two lists and the
''' three text boxes. On load, mdlBlackGlass reads the default XML, the menu and the saved settings
''' into its arrays and fields, and LoadGUI then copies them into the controls. Save writes the
''' selected row and the option controls back into those shared module members. Write relies on the
''' values from the last Save: it builds the XML files from the chosen preset, can run the preset's
''' runme.bat, and copies the result to XML\SKIN and, if asked, to a skin folder. The lblSaved
''' marker is shown by Save and hidden by any later edit.
''' </summary>
Public Class frmSubMain

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click

        ' The guard ensures a row exists above the selection. The same two positions are swapped
        ' in all three lists so the rows stay aligned; for example, with A,B,C and C selected, the
        ' lists become A,C,B with index 1 selected.
        If lstLabel.SelectedIndex > 0 Then
            Dim intCurrent As Integer
            Dim strTop As String
            Dim strBottom As String
            intCurrent = lstLabel.SelectedIndex
            strTop = lstLabel.SelectedItem
            strBottom = lstLabel.Items(intCurrent - 1)
            lstLabel.Items(intCurrent - 1) = strTop
            lstLabel.Items(intCurrent) = strBottom

            ' The plugin and backdrop lists are swapped by index rather than by their own
            ' selection, which may differ after a click.
            strTop = lstPlugin.Items(intCurrent)
            strBottom = lstPlugin.Items(intCurrent - 1)
            lstPlugin.Items(intCurrent - 1) = strTop
            lstPlugin.Items(intCurrent) = strBottom

            strTop = lstBackdrop.Items(intCurrent)
            strBottom = lstBackdrop.Items(intCurrent - 1)
            lstBackdrop.Items(intCurrent - 1) = strTop
            lstBackdrop.Items(intCurrent) = strBottom
            ' Moving the selection fires lstLabel_SelectedIndexChanged, which keeps the other
            ' lists and the text boxes on the moved row.
            lstLabel.SelectedIndex = intCurrent - 1

        End If
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click



        ' A row is needed and it must not be the last one; with three items, index 2 fails because
        ' 2 < 2 is false.
        If lstLabel.SelectedIndex > -1 And lstLabel.SelectedIndex < lstLabel.Items.Count - 1 Then
            Dim intCurrent As Integer
            Dim strTop As String
            Dim strBottom As String
            intCurrent = lstLabel.SelectedIndex
            strTop = lstLabel.SelectedItem
            strBottom = lstLabel.Items(intCurrent + 1)
            lstLabel.Items(intCurrent + 1) = strTop
            lstLabel.Items(intCurrent) = strBottom


            strTop = lstPlugin.Items(intCurrent)
            strBottom = lstPlugin.Items(intCurrent + 1)
            lstPlugin.Items(intCurrent + 1) = strTop
            lstPlugin.Items(intCurrent) = strBottom

            strTop = lstBackdrop.Items(intCurrent)
            strBottom = lstBackdrop.Items(intCurrent + 1)
            lstBackdrop.Items(intCurrent + 1) = strTop
            lstBackdrop.Items(intCurrent) = strBottom
            ' Following the moved row re-syncs the other lists through the label list's handler.
            lstLabel.SelectedIndex = intCurrent + 1

        End If


    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim strReply As String

        strReply = InputBox("Please enter the label for the new item")
        lstLabel.Items.Add(strReply)
        ' The placeholder plugin and backdrop entries keep all three lists the same length, so the
        ' new row's index is valid in each list.
        lstPlugin.Items.Add("0000")
        lstBackdrop.Items.Add("NONE")
        ' Selecting the new row fills the text boxes for editing, but nothing reaches
        ' mdlBlackGlass until Save is clicked.
        lstLabel.SelectedIndex = lstLabel.Items.Count - 1

    End Sub

    Private Sub lstLabel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstLabel.SelectedIndexChanged
        ' Mirroring the index into the other lists fires their SelectedIndexChanged handlers,
        ' which fill txtPlugin and txtBackDrop; one selection therefore fills all three boxes.
        txtLabel.Text = lstLabel.SelectedItem
        lstPlugin.SelectedIndex = lstLabel.SelectedIndex
        lstBackdrop.SelectedIndex = lstLabel.SelectedIndex
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' With no row selected, neither the list edits nor the options are saved.
        If lstLabel.SelectedIndex > -1 Then


            lstLabel.Items(lstLabel.SelectedIndex) = txtLabel.Text
            lstPlugin.Items(lstLabel.SelectedIndex) = txtPlugin.Text
            lstBackdrop.Items(lstLabel.SelectedIndex) = txtBackDrop.Text

            Dim intLength As Integer
            ' ReDim takes an upper bound, so Count - 1 gives Count slots; with 4 items, ReDim (3)
            ' makes indices 0 to 3. The old array contents are discarded, and CopyTo then fills
            ' every slot.
            intLength = lstLabel.Items.Count - 1
            ReDim mdlBlackGlass.strItemLabel(intLength)
            ReDim mdlBlackGlass.strItemLink(intLength)
            ReDim mdlBlackGlass.strItemBG(intLength)

            lstLabel.Items.CopyTo(mdlBlackGlass.strItemLabel, 0)
            lstPlugin.Items.CopyTo(mdlBlackGlass.strItemLink, 0)
            lstBackdrop.Items.CopyTo(mdlBlackGlass.strItemBG, 0)

            ' The CheckState is converted to Boolean, so Unchecked gives False and any other state
            ' gives True.
            mdlBlackGlass.bolRSS = chkRSS.CheckState

            ' If no weather radio is checked, strWeatherType keeps its previous value.
            If radAlways.Checked Then
                mdlBlackGlass.strWeatherType = "ALWAYS"
            End If
            If radMenuOnly.Checked Then
                mdlBlackGlass.strWeatherType = "MENU"
            End If
            If radOff.Checked Then
                mdlBlackGlass.strWeatherType = "FALSE"
            End If

            If chkTopBar.Checked Then
                mdlBlackGlass.strTopBar = "YES"
            Else
                mdlBlackGlass.strTopBar = "NO"
            End If

            ' The combo index selects the matching code, so the combo items (filled from
            ' strDifName) must be in the same order as strDifCode; the same holds for the preset
            ' arrays.
            mdlBlackGlass.strDiffuse = mdlBlackGlass.strDifCode(cmbDiffuse.SelectedIndex)
            mdlBlackGlass.strPreset = mdlBlackGlass.strPresetCode(cmbMenuPreset.SelectedIndex)
            lblSaved.Show()

        End If

    End Sub

    ''' <summary>
    ''' Linear search for the first code equal to strFindCode, returning its position. If nothing
    ''' matches, the function ends without Return, so it yields the Integer default 0 and selects
    ''' the first entry.
    ''' </summary>
    Private Function FindDiffuse(ByVal strFindCode As String) As Integer

        Dim intIndex As Integer = 0

        For Each strFind As String In mdlBlackGlass.strDifCode
            If strFind = strFindCode Then
                Return intIndex
            End If
            intIndex = intIndex + 1
        Next

    End Function

    ''' <summary>
    ''' Same search over strPresetCode, also falling back to 0 when no code matches.
    ''' </summary>
    Private Function FindPreset(ByVal strFindCode As String) As Integer
        Dim intIndex As Integer = 0

        For Each strFind As String In mdlBlackGlass.strPresetCode
            If strFind = strFindCode Then
                Return intIndex
            End If
            intIndex = intIndex + 1
        Next
    End Function


    Private Sub frmSubMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Run Load XML
        '   Loads the basic structure of the app
        'Load default settings
        '   Sets default settings
        'Load saved settings
        '   Loads any saved changes the user have made, this normal loads the last used values
        'Load GUI
        '   Prepare the GUI for the user.


        mdlBlackGlass.LoadXML("DEF")                    'ModuleLoadXML
        mdlBlackGlass.LoadMenuSettings()                'ModuleLoadMenuSettings
        mdlBlackGlass.LoadSettings()                    'ModuleLoadSavedSettings
        ' LoadGUI reads the module arrays, so it must run after the three module loads above.
        LoadGUI()
        ' 616 is the collapsed width; btnDetail widens the form to 991 to show the details panel.
        Me.Width = 616
    End Sub

    ''' <summary>
    ''' Fills the controls from the module's parallel arrays and fields. The three item arrays must
    ''' be the same length for the row alignment to hold.
    ''' </summary>
    Private Sub LoadGUI()
        'Change the selection mode of the lists
        lstPlugin.SelectionMode = SelectionMode.One
        lstLabel.SelectionMode = SelectionMode.One
        lstBackdrop.SelectionMode = SelectionMode.One

        lstLabel.Items.Clear()
        lstLabel.Items.AddRange(mdlBlackGlass.strItemLabel)
        lstPlugin.Items.Clear()
        lstPlugin.Items.AddRange(mdlBlackGlass.strItemLink)
        lstBackdrop.Items.Clear()
        lstBackdrop.Items.AddRange(mdlBlackGlass.strItemBG)

        ' The combos show names only; their handlers look up the matching ID at the same index in
        ' the parallel ID arrays.
        cmbBackdrop.Items.Clear()
        cmbBackdrop.Items.AddRange(mdlBlackGlass.strItemFanartName)
        cmbPlugin.Items.Clear()
        cmbPlugin.Items.AddRange(mdlBlackGlass.strItemPluginName)
        cmbDiffuse.Items.Clear()
        cmbDiffuse.Items.AddRange(mdlBlackGlass.strDifName)
        cmbMenuPreset.Items.Clear()
        cmbMenuPreset.Items.AddRange(mdlBlackGlass.strPresetName)
        ' The checkbox is only set, never cleared, so a False value leaves the designer's state.
        If mdlBlackGlass.bolRSS Then
            chkRSS.Checked = True
        End If
        ' A weather type matching none of the three strings leaves every radio in its designer
        ' state.
        If mdlBlackGlass.strWeatherType = "ALWAYS" Then
            radAlways.Checked = True
        End If
        If mdlBlackGlass.strWeatherType = "MENU" Then
            radMenuOnly.Checked = True
        End If
        If mdlBlackGlass.strWeatherType = "FALSE" Then
            radOff.Checked = True
        End If
        If mdlBlackGlass.strTopBar = "YES" Then
            chkTopBar.Checked = True
        Else
            chkTopBar.Checked = False
        End If

        ' This needs at least one loaded row; the selection change also fills the text boxes
        ' through the sync handlers.
        lstLabel.SelectedIndex = 0
        cmbDiffuse.SelectedIndex = 0
        cmbMenuPreset.SelectedIndex = 0
        ' A saved code that is not found falls back to index 0 through FindDiffuse or FindPreset.
        cmbDiffuse.SelectedIndex = FindDiffuse(mdlBlackGlass.strDiffuse)
        cmbMenuPreset.SelectedIndex = FindPreset(mdlBlackGlass.strPreset)
        ' The programmatic changes above all hide the marker as well, so the form opens showing
        ' unsaved state.
        lblSaved.Hide()

    End Sub

    ''' <summary>
    ''' A click snaps this list back to the label's row, so the user cannot point txtPlugin at
    ''' another row.
    ''' </summary>
    Private Sub lstPlugin_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstPlugin.MouseClick
        lstPlugin.SelectedIndex = lstLabel.SelectedIndex
    End Sub

    ''' <summary>
    ''' This handler fills txtPlugin both from the mirroring in lstLabel_SelectedIndexChanged and
    ''' from the snap-back click.
    ''' </summary>
    Private Sub lstPlugin_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstPlugin.SelectedIndexChanged
        txtPlugin.Text = lstPlugin.SelectedItem
    End Sub

    Private Sub lstBackdrop_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstBackdrop.MouseClick
        lstBackdrop.SelectedIndex = lstLabel.SelectedIndex
    End Sub

    Private Sub lstBackdrop_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstBackdrop.SelectedIndexChanged
        txtBackDrop.Text = lstBackdrop.SelectedItem
    End Sub

    ''' <summary>
    ''' strItemFanartID is indexed by the combo position, so it must line up with strItemFanartName.
    ''' The ID only goes into the text box and is stored on the next Save.
    ''' </summary>
    Private Sub cmbBackdrop_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbBackdrop.SelectedIndexChanged
        txtBackDrop.Text = mdlBlackGlass.strItemFanartID(cmbBackdrop.SelectedIndex)

    End Sub

    Private Sub cmbPlugin_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPlugin.SelectedIndexChanged
        txtPlugin.Text = mdlBlackGlass.strItemPluginID(cmbPlugin.SelectedIndex)
    End Sub

    Private Sub txtPlugin_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPlugin.KeyPress

        Dim strAllowed As String
        ' vbBack is the backspace character, so deleting still works.
        strAllowed = "0123456789" & vbBack

        ' Only the ten digit characters and backspace pass; every other key press, other control
        ' keys included, is discarded.
        If strAllowed.IndexOf(e.KeyChar) = -1 Then

            e.Handled = True

        End If

    End Sub

    Private Sub txtLabel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLabel.TextChanged
        ' Any edit after a Save hides the marker, since the change exists only in the controls.
        lblSaved.Hide()
    End Sub

    Private Sub txtPlugin_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPlugin.TextChanged
        lblSaved.Hide()
    End Sub

    Private Sub txtBackDrop_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBackDrop.TextChanged
        lblSaved.Hide()
    End Sub

    Private Sub btnWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWrite.Click
        Dim strRUNMEPath As String
        Dim strTemplatePath As String
        Dim strSkinPath As String
        Dim strSkinDir As String
        Dim bolCopyToSkin As Boolean

        ' strPreset comes from the last Save, not from the current combo, so an unsaved preset
        ' choice is not used. Loading that preset's dictionary replaces the "DEF" one loaded at
        ' startup, before any file is generated.
        mdlBlackGlass.LoadXML(mdlBlackGlass.strPreset)              'Loads the xml dictionary
        mdlBlackGlass.SaveMenuFile()                                'Saves all of the settings to XML\CONFIG\MENU.XML
        mdlBlackGlass.CreateMenuNew()                               'Create the menu_new.xml file with text replaced
        mdlBlackGlass.CreateWeather()                               'Create the weather.xml file with text replaced
        mdlBlackGlass.CreateNewBG()                                 'Create the Backgrounds.xml file with text replaced
        mdlBlackGlass.CreateDefMenu()                               'Create the defaultmenu.xml file with text replaced
        mdlBlackGlass.CreateBasicHome()                             'Create the basichome.xml file with text replaced
        mdlBlackGlass.CreateOverlay()                               'Create the overlay.xml file with text replaced

        strRUNMEPath = mdlBlackGlass.GetPath & "\XML\TEMPLATES\" & mdlBlackGlass.strPreset & "\runme\"
        If IO.File.Exists(strRUNMEPath & "runme.bat") Then          'Checks if the persets runme.bat exists
            If MessageBox.Show("Do you want to run post processing?" & vbCrLf & vbCrLf & "NOTE: This only need to be done once each time you update files in the RUNME folder, if you are not sure what this mean just click yes", "Post Processing", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly) = Windows.Forms.DialogResult.Yes Then
                ' WaitForExit blocks the form until the batch file ends, so whatever it changes in
                ' the template folder is finished before the copy below.
                Dim objRunme As System.Diagnostics.Process = System.Diagnostics.Process.Start(strRUNMEPath & "runme.bat")
                objRunme.WaitForExit()
            End If
        End If

        strTemplatePath = mdlBlackGlass.GetPath & "XML\TEMPLATES\" & mdlBlackGlass.strPreset & "\"
        strSkinPath = mdlBlackGlass.GetPath & "XML\SKIN\"
        ' Copies the preset's template folder into XML\SKIN, the staging folder that the optional
        ' copy below reads from.
        mdlBlackGlass.CopyFiles(strTemplatePath, strSkinPath)

        bolCopyToSkin = MessageBox.Show("Your new basichome has been created in \XML\SKIN, do you want to copy them to the skin folder?" & vbCrLf & vbCrLf & _
                               "NOTE: This will overright all files in the direcroty, make sure you have a backup!", "Finshed Creating Basichome", MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly) = Windows.Forms.DialogResult.Yes
        If bolCopyToSkin Then
            ' The dialog starts at this default folder, but the user may pick any other.
            fbdSkinDir.SelectedPath = "c:\ProgramData\Team MediaPortal\MediaPortal\skin"
            ' A cancelled dialog copies nothing.
            If fbdSkinDir.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            strSkinDir = fbdSkinDir.SelectedPath & "\"
            ' The presence of fonts.xml is the only test that the chosen folder is a skin folder;
            ' otherwise nothing is copied.
            If System.IO.File.Exists(strSkinDir & "fonts.xml") Then
                mdlBlackGlass.CopyFiles(strSkinPath, strSkinDir)
                MsgBox("Enjoy your new Basichome!")
            Else
                MsgBox("This does not appear to be a valid skin folder!, please try again!")
            End If
        End If

    End Sub

    ''' <summary>
    ''' End stops the program at once, so form closing events do not run and nothing unsaved is
    ''' written.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        End

    End Sub

    ''' <summary>
    ''' Like the other option handlers below, this only hides the saved marker; the option value
    ''' itself is read again on the next Save.
    ''' </summary>
    Private Sub chkRSS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRSS.CheckedChanged
        lblSaved.Hide()

    End Sub

    Private Sub radAlways_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radAlways.CheckedChanged
        lblSaved.Hide()

    End Sub

    Private Sub radMenuOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radMenuOnly.CheckedChanged
        lblSaved.Hide()

    End Sub

    Private Sub cmbDiffuse_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDiffuse.SelectedIndexChanged
        lblSaved.Hide()

    End Sub

    Private Sub cmbMenuPreset_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMenuPreset.SelectedIndexChanged
        lblSaved.Hide()

    End Sub

    Private Sub radOff_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radOff.CheckedChanged
        lblSaved.Hide()

    End Sub

    ''' <summary>
    ''' Toggles a wider view that shows the preset's details text and preview image, using the
    ''' button caption as the state.
    ''' </summary>
    Private Sub btnDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetail.Click
        Dim strDetails As String
        Dim strPreview As String

        ' Both paths use the saved strPreset and are built on every click, even when the panel is
        ' being hidden.
        strDetails = mdlBlackGlass.LoadTextFile(mdlBlackGlass.GetPath & "\XML\TEMPLATES\" & mdlBlackGlass.strPreset & "\details.txt")
        ' Replacing each backslash with the platform separator keeps the path usable where the
        ' separator is not a backslash.
        strPreview = (mdlBlackGlass.GetPath & "\XML\TEMPLATES\" & mdlBlackGlass.strPreset & "\preview.png").Replace("\", IO.Path.DirectorySeparatorChar)

        If btnDetail.Text = "Details" Then
            lbldetails.Text = strDetails
            ' Image.FromFile throws if the preset has no preview.png. The image shown before is
            ' disposed, which frees its file.
            Dim imgOld As Image = pboxPreview.Image
            pboxPreview.Image = Image.FromFile(strPreview)
            If imgOld IsNot Nothing Then imgOld.Dispose()
            Me.Width = 991
            btnDetail.Text = "Hide"
        Else
            ' Hiding only narrows the form; the loaded image and text stay in their controls.
            btnDetail.Text = "Details"
            Me.Width = 616
        End If
    End Sub
End Class
