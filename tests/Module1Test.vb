''' <summary>
''' Runs Module1.Main on an STA thread with STANDIN_ADDRESS set per case, and polls every 100 ms for
''' new forms that have handles. It reads each form's private msgbox_text field and closes the form
''' on its own thread through Invoke. Once Main ends, the texts are joined with "|" in the order
''' found and compared. Nothing removes the variable, so the stub keeps its default address;
''' GPIB0::6::INSTR makes the stub reject the address Main opens.
''' </summary>
Public Class Module1Test
    <Theory>
    <InlineData(Nothing, "You have connected to Stand-in DC supply 1.0|Voltage value before the trigger = 3" & vbCrLf & "Voltage value after the trigger = 5")>
    <InlineData("GPIB0::6::INSTR", "No instrument answers at GPIB0::5::INSTR")>
    Sub MainShowsItsBoxes(address As String, expected As String)
        Environment.SetEnvironmentVariable("STANDIN_ADDRESS", address)
        Dim texts As New List(Of String), seen As New List(Of Form)
        Dim program As New Thread(AddressOf N57xxTriggerExample_VBNet.Module1.Main)
        program.SetApartmentState(ApartmentState.STA)
        program.Start()
        While program.IsAlive
            For Each box As Form In Application.OpenForms.Cast(Of Form).ToArray()
                If seen.Contains(box) OrElse Not box.IsHandleCreated Then Continue For
                seen.Add(box)
                texts.Add(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                box.Invoke(Sub() box.Close())
            Next
            Thread.Sleep(100)
        End While
        Assert.Equal(expected, String.Join("|", texts))
    End Sub
End Class
