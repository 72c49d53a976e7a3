''' <summary>
''' Connects to a DC power supply through its IVI driver, resets and identifies it, and enables a
''' 3.0 V output. It then reports the average voltage measured before and after a software trigger
''' with a triggered level of 5. Any exception is shown in a message box, and the session is closed
''' only if it was initialized.
''' </summary>
Module Module1

    <STAThread()> _
    Sub Main()

        ' Starts as Nothing so the handler can tell whether the driver object was ever created.
        Dim ivi As AgilentN57xxLib.AgilentN57xx = Nothing
        Try
            ' Create a new IviDCPwr instrument
            ivi = New AgilentN57xxLib.AgilentN57xx

            'Initialize the instrument
            ivi.Initialize("GPIB0::5::INSTR", True, True, "")
            ivi.Utility.Reset()

            'Identify the instrument
            Dim manufacturer As String = ivi.Identity.InstrumentManufacturer
            Dim model As String = ivi.Identity.InstrumentModel
            Dim revision As String = ivi.Identity.InstrumentFirmwareRevision

            ' Display the instrument information
            MsgBox("You have connected to " & manufacturer & " " & model & " " & revision)

            'Set ouput's Characteristics
            ivi.Output.VoltageLevel = 3.0
            ivi.Output.CurrentLimit = 1.5
            ivi.Trigger.VoltageLevel = 5

            'Turn on the output
            ivi.Output.Enabled = True
            System.Threading.Thread.Sleep(1000)

            'Measure the voltage
            Dim measuredVoltage As Double = ivi.Output.Measure(AgilentN57xxLib.AgilentN57xxMeasureTypeEnum.AgilentN57xxMeasureTypeVoltageAverage)
            System.Threading.Thread.Sleep(1000)

            ' The first reading is stored as text here because measuredVoltage is reused for the
            ' second reading.
            Dim msg As String = "Voltage value before the trigger = " & measuredVoltage

            'Send a trigger
            ivi.Trigger.Initiate()
            ' Initiate must come first to arm the trigger system, so that the software trigger has
            ' something to fire.
            ivi.Trigger.SendSoftwareTrigger()
            System.Threading.Thread.Sleep(1000)

            'Measure the voltage
            measuredVoltage = ivi.Output.Measure(AgilentN57xxLib.AgilentN57xxMeasureTypeEnum.AgilentN57xxMeasureTypeVoltageAverage)

            MsgBox(msg & vbCrLf & "Voltage value after the trigger = " & measuredVoltage)

            ivi.Close()

        Catch ex As Exception

            MsgBox(ex.Message)
            If ivi IsNot Nothing AndAlso ivi.Initialized Then ivi.Close()

        End Try

    End Sub

End Module
