' Stand-in for the power supply's instrument driver and the instrument behind it, which can't be had here.
Public Enum AgilentN57xxMeasureTypeEnum
    AgilentN57xxMeasureTypeVoltageAverage
End Enum

Public Class AgilentN57xx
    Public ReadOnly InstrumentManufacturer As String = "Stand-in", InstrumentModel As String = "DC supply", InstrumentFirmwareRevision As String = "1.0"
    Public ReadOnly Identity As AgilentN57xx = Me, Utility As AgilentN57xx = Me
    Public ReadOnly Output As New AgilentN57xxOutput
    Public ReadOnly Trigger As New AgilentN57xxTrigger With {.Output = Output}
    Public Initialized As Boolean

    Public Sub Initialize(ResourceName As String, IdQuery As Boolean, Reset As Boolean, OptionString As String)
        If ResourceName <> If(Environment.GetEnvironmentVariable("STANDIN_ADDRESS"), "GPIB0::5::INSTR") Then Throw New ArgumentException("No instrument answers at " & ResourceName)
        Initialized = True
        If Reset Then Me.Reset()
    End Sub

    Public Sub Reset()
        Output.Enabled = False
        Output.VoltageLevel = 0
        Trigger.VoltageLevel = 0
        Trigger.Armed = False
    End Sub

    Public Sub Close()
        Initialized = False
    End Sub
End Class

Public Class AgilentN57xxOutput
    Public VoltageLevel, CurrentLimit As Double
    Public Enabled As Boolean

    ''' <summary>
    ''' The reading ignores MeasurementType and is just the set level while enabled, else 0, not a
    ''' value measured at the output as on a real supply.
    ''' </summary>
    Public Function Measure(MeasurementType As AgilentN57xxMeasureTypeEnum) As Double
        Return If(Enabled, VoltageLevel, 0)
    End Function
End Class

Public Class AgilentN57xxTrigger
    Public VoltageLevel As Double
    Friend Armed As Boolean, Output As AgilentN57xxOutput

    Public Sub Initiate()
        Armed = True
    End Sub

    Public Sub SendSoftwareTrigger()
        If Not Armed Then Return
        Output.VoltageLevel = VoltageLevel
        Armed = False
    End Sub
End Class
