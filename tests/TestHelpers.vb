' The form and the module share one set of module values and the files beside the exe, so the
' tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module TestHelpers

    Public ReadOnly strMenuFile As String = mdlBlackGlass.GetPath() & "menuitems.ini"

    Public Function OpenForm() As frmSubMain
        Dim frm As New frmSubMain
        frm.Show()
        Return frm
    End Function

    ''' <summary>
    ''' Answers the next dialog the code opens with a button whose text is strButton: types strText
    ''' into its text box, if given, and clicks the button. The timer stops once it has answered.
    ''' </summary>
    Public Function AnswerDialog(ByVal strButton As String, Optional ByVal strText As String = Nothing) As Timer
        Dim tmrAnswer As New Timer With {.Interval = 100}
        AddHandler tmrAnswer.Tick, Sub()
                                        For Each frmOpen As Form In Application.OpenForms
                                            Dim btnAnswer = FindControls(frmOpen).OfType(Of Button).FirstOrDefault(Function(btn) btn.Text.Replace("&", "") = strButton)
                                            If Not TypeOf frmOpen Is frmSubMain AndAlso btnAnswer IsNot Nothing Then
                                                tmrAnswer.Stop()
                                                If strText IsNot Nothing Then
                                                    FindControls(frmOpen).OfType(Of TextBox).First.Text = strText
                                                End If
                                                btnAnswer.PerformClick()
                                                Exit For
                                            End If
                                        Next
                                    End Sub
        tmrAnswer.Start()
        Return tmrAnswer
    End Function

    Private Function FindControls(ByVal ctlParent As Control) As IEnumerable(Of Control)
        Return ctlParent.Controls.Cast(Of Control).SelectMany(Function(ctl) FindControls(ctl).Concat({ctl}))
    End Function

    ''' <summary>
    ''' Runs the action with menuitems.ini holding strText (or as it is, for Nothing), then puts
    ''' the shipped file back.
    ''' </summary>
    Public Sub WithMenuFile(ByVal strText As String, ByVal actTest As Action)
        Dim strShipped As String = IO.File.ReadAllText(strMenuFile)
        Try
            If strText IsNot Nothing Then IO.File.WriteAllText(strMenuFile, strText)
            actTest()
        Finally
            IO.File.WriteAllText(strMenuFile, strShipped)
        End Try
    End Sub

    Public Function SkinFile(ByVal strName As String) As String
        Return IO.File.ReadAllText(IO.Path.Combine(mdlBlackGlass.GetPath(), "XML", "SKIN", strName))
    End Function

    Public Sub SetItems(ByVal strLabels() As String, ByVal strLinks() As String, ByVal strBGs() As String)
        mdlBlackGlass.strItemLabel = strLabels
        mdlBlackGlass.strItemLink = strLinks
        mdlBlackGlass.strItemBG = strBGs
    End Sub

End Module
