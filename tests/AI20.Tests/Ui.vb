Imports System.IO
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a test's steps as a user takes them: on a UI thread of their own, where frmMain's default
''' instance is the program's window, answering the dialogs the steps open.
''' </summary>
Friend Module Ui
    Public ReadOnly Property SettingsFile As String
        Get
            Return Path.Combine(frmMain.GetAppPath(), "InitialAI20.ini")
        End Get
    End Property

    ''' <summary>Runs steps on a new STA thread, closes the forms they left, and rethrows.</summary>
    Public Sub Run(ByVal steps As Action)
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim thread As New Thread(Sub()
                                     Try
                                         steps()
                                     Catch ex As Exception
                                         failure = ExceptionDispatchInfo.Capture(ex)
                                     Finally
                                         For Each form As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                             form.Dispose()
                                         Next
                                     End Try
                                 End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        thread.Join()
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>
    ''' Opens the main window as the program does, with the registry's port list in place; without
    ''' keepSettings, as on a first start (no InitialAI20.ini).
    ''' </summary>
    Public Function StartProgram(Optional ByVal keepSettings As Boolean = False) As frmMain
        AI20Module.DeviceRegistry.EnsureSerialComm()
        If Not keepSettings Then File.Delete(SettingsFile)
        Dim main As frmMain = AI20.My.MyProject.Forms.frmMain
        main.Show()
        Application.DoEvents()
        Return main
    End Function

    ''' <summary>Pumps messages until done returns True or the time is up; returns done().</summary>
    Public Function WaitFor(ByVal done As Func(Of Boolean), Optional ByVal milliseconds As Integer = 10000) As Boolean
        Dim watch As Stopwatch = Stopwatch.StartNew()
        While Not done() AndAlso watch.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Return done()
    End Function

    ''' <summary>
    ''' Once a shown form for which pick is True opens (a dialog the next step waits in), act
    ''' answers it.
    ''' </summary>
    Public Sub Answer(ByVal pick As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        Dim timer As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each form As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       If form.Visible AndAlso pick(form) Then
                                           timer.Dispose()
                                           act(form)
                                           Return
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    Public Sub Answer(Of T As Form)(ByVal act As Action(Of T))
        Answer(Function(form) TypeOf form Is T, Sub(form) act(CType(form, T)))
    End Sub

    ''' <summary>Answers the next message box with the button that reads buttonText.</summary>
    Public Sub AnswerMessage(ByVal buttonText As String, Optional ByVal seen As List(Of String) = Nothing)
        Answer(Function(form) form.GetType().Name = "MessageBoxForm",
               Sub(form)
                   If seen IsNot Nothing Then seen.Add(MessageText(form))
                   ClickButton(form, buttonText)
               End Sub)
    End Sub

    ''' <summary>Mono's message box draws its text itself, from the field it keeps it in.</summary>
    Private Function MessageText(ByVal form As Form) As String
        Return CStr(form.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form))
    End Function

    ''' <summary>Answers the next file dialog (Mono's own) with path and its Save or Open button.</summary>
    Public Sub AnswerFile(ByVal path As String, ByVal buttonText As String)
        Answer(Function(form) form.GetType().Name = "DialogForm",
               Sub(form)
                   form.Controls.OfType(Of ComboBox)().First(Function(box) box.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                   ClickButton(form, buttonText)
               End Sub)
    End Sub

    ''' <summary>Raises an event of control as a user's action would, through its On... method.</summary>
    Public Sub Raise(ByVal control As Control, ByVal onMethod As String, ByVal e As EventArgs)
        control.GetType().GetMethod(onMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {e})
    End Sub

    ''' <summary>Connects as the toolbar's Connect does; True when the program shows it connected.</summary>
    Public Function Connect(ByVal main As frmMain) As Boolean
        main.tsbCon.PerformClick()
        Return main.tsbCon.Text = "Disconnect"
    End Function

    ''' <summary>Starts the module stand-in and the program, and connects over USB.</summary>
    Public Function StartConnected(ByVal stub As AI20Module.ModuleStandIn) As frmMain
        stub.Start()
        Dim main As frmMain = StartProgram()
        Assert.True(Connect(main), main.tsslblstatus.Text)
        Return main
    End Function

    ''' <summary>Communication > Setup: Serial, with the port number and station given.</summary>
    Public Sub SetUpSerial(ByVal main As frmMain, ByVal port As String, ByVal station As String)
        Answer(Of frmConnect)(Sub(setup)
                                  setup.cmbTypCon.SelectedIndex = 1
                                  setup.cmbStation.Text = station
                                  setup.cmbComm.SelectedItem = port
                                  setup.OK_Button.PerformClick()
                              End Sub)
        main.tsmiSetup.PerformClick()
    End Sub

    Public Sub ClickButton(ByVal form As Control, ByVal buttonText As String)
        For Each control As Control In form.Controls
            If TypeOf control Is Button AndAlso control.Text.Replace("&", "") = buttonText Then
                CType(control, Button).PerformClick()
                Return
            End If
            ClickButton(control, buttonText)
        Next
    End Sub
End Module
