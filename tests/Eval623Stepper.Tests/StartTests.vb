''' <summary>
''' Checks that the main form is visible and holds a LinNode.LinBus and an OnFTDI.clsFTDIMPSSE, then
''' that a new instance of its type enables _AssignDynamicID_GB while every listed control stays
''' disabled.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MainWindowOpensOnTheBoardWithOnlyAssignEnabled()
        OnUi(Sub()
                 Assert.True(DirectCast(Form, Form).Visible)
                 Assert.IsType(Of LinNode.LinBus)(Field(Form, "myLin"))
                 Assert.IsType(Of OnFTDI.clsFTDIMPSSE)(Field(Form, "myFTDI"))

                 ' A second window of the form starts as the first did, before any click.
                 Using fresh As Form = Activator.CreateInstance(Form.GetType())
                     ' States are checked only after Show, so settings made while the form loads
                     ' are included.
                     fresh.Show()
                     Assert.True(Field(fresh, "_AssignDynamicID_GB").Enabled)
                     For Each locked In {"_Get_FullStatus", "_GetStatusBut", "_ReadByIDBut", "_GetActualPositionBox", "_SetMotorParam_GB",
                                         "_SetStallParam_GB", "_SetMotorPosition_GB", "_GetBemf_GB", "_Stops_GB", "_Set_GB", "_AID1_But"}
                         ' The control name is passed as the failure message, so a failure names
                         ' the control left enabled.
                         Assert.False(Field(fresh, locked).Enabled, locked)
                     Next
                 End Using
             End Sub)
    End Sub
End Class
