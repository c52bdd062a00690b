' SystemReport, nested in SystemInfo, keeps the text it was constructed from, a Timestamp and a
' 49-byte buffer. Its ToString assembles a summary from its getter methods. It also declares the
' kernel32 SetLocalTime entry point and the SystemTime structure that call takes.
Partial Public NotInheritable Class SystemInfo

    Partial Public NotInheritable Class SystemReport
        ''' <summary>
        ''' Upper bound 48 gives 49 bytes, indices 0 through 48.
        ''' </summary>
        Private data(48) As Byte
        Private source As String
        Public Timestamp As Date

        ''' <summary>
        ''' Maps to the SetLocalTime export of kernel32.dll, taking a SystemTime.
        ''' </summary>
        Private Declare Ansi Function SetLocalTime Lib "kernel32.dll" (ByVal time As SystemTime) As Object

        Public Sub New(ByVal text As String)
            source = text
        End Sub

        ''' <summary>
        ''' Appends, in a fixed order, a fragment picked by receiver mode, the channel count, a
        ''' fragment picked by fix quality and one picked by power source, where Unknown and Other
        ''' share a case. The satellite, battery, signal, firmware, memory, log and temperature
        ''' readings follow, each through ToString. A value that matches no Case adds nothing for
        ''' that Select.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim text As String = ""
            Select Case Me.GetReceiverMode()
                Case ReceiverMode.Unknown
                    text &= ""
                Case ReceiverMode.Standby
                    text &= ""
                Case ReceiverMode.Active
                    text &= ""
                Case ReceiverMode.Simulation
                    text &= ""
            End Select
            text = text & "" & GetChannelCount().ToString() & ""
            text &= ""
            Select Case GetFixQuality()
                Case FixQuality.Invalid
                    text &= ""
                Case FixQuality.NoFix
                    text &= ""
                Case FixQuality.Fix2D
                    text &= ""
                Case FixQuality.Fix3D
                    text &= ""
                Case FixQuality.Differential
                    text &= ""
                Case FixQuality.DeadReckoning
                    text &= ""
            End Select
            text &= ""
            Select Case GetPowerSource()
                Case PowerSource.Unknown, PowerSource.Other
                    text &= ""
                Case PowerSource.Battery
                    text &= ""
                Case PowerSource.External
                    text &= ""
            End Select
            text = text & "" & GetSatelliteCount().ToString()
            text = text & "" & GetBatteryLevel().ToString() & ""
            text = text & "" & GetSignalLevel().ToString() & ""
            text = text & "" & GetFirmwareVersion().ToString()
            text = text & "" & GetMemoryUsage().ToString() & ""
            text = text & "" & GetLogUsage().ToString() & ""
            text = text & "" & GetTemperature().ToString() & ""
            text &= ""
            Return text
        End Function

        ''' <summary>
        ''' Eight 16-bit fields in the order of the Win32 SYSTEMTIME structure, which is the layout
        ''' SetLocalTime reads.
        ''' </summary>
        Friend Structure SystemTime
            Public Year As Short
            Public Month As Short
            Public DayOfWeek As Short
            Public Day As Short
            Public Hour As Short
            Public Minute As Short
            Public Second As Short
            Public Millisecond As Short
        End Structure
    End Class
End Class
