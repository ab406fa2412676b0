Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program once, as its exe does (My.Application.Run opens the form's default instance
''' on a UI thread of its own), and runs each test's steps on that thread.
''' </summary>
Friend Module Program

    Private ReadOnly Exe As Assembly = GetType(Eval623Stepper.CNode).Assembly
    Private mainForm As Form

    Friend ReadOnly Property Form As Object
        Get
            If mainForm Is Nothing Then Start()
            Return mainForm
        End Get
    End Property

    Private Sub Start()
        Dim shown As New ManualResetEvent(False)
        Dim app = Exe.GetType("Eval623Stepper.My.MyProject").GetProperty("Application", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim ui As New Thread(Sub()
                                 AddHandler Application.Idle, Sub()
                                                                  If mainForm Is Nothing AndAlso Application.OpenForms.Count > 0 Then
                                                                      mainForm = Application.OpenForms(0)
                                                                      shown.Set()
                                                                  End If
                                                              End Sub
                                 app.Run(New String() {})
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        If Not shown.WaitOne(60000) Then Throw New TimeoutException("the main window did not open")
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() mainForm.Invoke(New Action(AddressOf mainForm.Close))
    End Sub

    ''' <summary>Runs the steps on the UI thread and hands on what they throw.</summary>
    Friend Sub OnUi(ByVal steps As Action)
        Dim failure As Exception = Nothing
        DirectCast(Form, Form).Invoke(New Action(Sub()
                                                     Try
                                                         steps()
                                                     Catch ex As Exception
                                                         failure = ex
                                                     End Try
                                                 End Sub))
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>A control of the form, by its name in the designer.</summary>
    Friend Function Ctl(ByVal name As String) As Object
        Return Form.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form)
    End Function

    Friend Sub Click(ByVal name As String)
        DirectCast(Ctl(name), Button).PerformClick()
    End Sub

    ''' <summary>The frame log, the rows of the grid: Time, ID, Data, Chksum, Cmmnt.</summary>
    Friend Function Rows() As List(Of String())
        Return (From row As DataRow In DirectCast(Field(Form, "FrameDataTable"), DataTable).Rows
                Select (From cell In row.ItemArray Select CStr(cell)).ToArray()).ToList()
    End Function

    ''' <summary>
    ''' Clears the frame log with its button. Mono's DataGridView keeps a blank row after its table
    ''' is cleared, which a restart would drop; binding the table again drops it here.
    ''' </summary>
    Friend Sub ClearLog()
        Click("ClearDat_But")
        Ctl("LINDGV").DataSource = Nothing
        Ctl("LINDGV").DataSource = Field(Form, "FrameDataTable")
    End Sub

    ''' <summary>A private field of an object of the program, such as the form's Node.</summary>
    Friend Function Field(ByVal owner As Object, ByVal name As String) As Object
        Dim type = owner.GetType()
        Do Until type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance) IsNot Nothing
            type = type.BaseType
        Loop
        Return type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner)
    End Function

    ''' <summary>Calls a protected or private method, such as the handler of an event.</summary>
    Friend Sub Raise(ByVal owner As Object, ByVal method As String, ByVal ParamArray args() As Object)
        owner.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(owner, args)
    End Sub

    ''' <summary>Lets the UI thread run until the condition holds.</summary>
    Friend Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20)
        Dim deadline = Date.Now.AddSeconds(seconds)
        Do Until condition()
            If Date.Now > deadline Then Throw New TimeoutException()
            Application.DoEvents()
            Thread.Sleep(5)
        Loop
    End Sub

    ''' <summary>
    ''' Runs the steps while answering each modal dialog they open, as a user would: a message box
    ''' gets the answer, a file dialog the file name. Returns each dialog's caption and text.
    ''' </summary>
    Friend Function Answering(ByVal answer As DialogResult, ByVal file As String, ByVal steps As Action) As List(Of String)
        Dim seen As New List(Of String)
        Dim poll As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler poll.Tick, Sub()
                                  For Each dialog As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                      If Not dialog.Modal OrElse Not dialog.Visible Then Continue For
                                      Dim owner = dialog.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance)
                                      If owner IsNot Nothing Then
                                          Dim fileDialog = owner.GetValue(dialog)
                                          seen.Add(dialog.Text)
                                          DirectCast(Field(fileDialog, "fileNameComboBox"), ComboBox).Text = file
                                          DirectCast(Field(fileDialog, "openSaveButton"), Button).PerformClick()
                                      Else
                                          Dim text = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                          seen.Add(dialog.Text & ": " & If(text Is Nothing, "", CStr(text.GetValue(dialog))))
                                          dialog.DialogResult = answer
                                      End If
                                  Next
                              End Sub
        poll.Start()
        Try
            steps()
        Finally
            poll.Dispose()
        End Try
        Return seen
    End Function
End Module
