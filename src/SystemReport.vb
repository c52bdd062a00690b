Partial Public NotInheritable Class SystemInfo

    Partial Public NotInheritable Class SystemReport

        ''' <summary>
        ''' Members take values from 0 in declaration order, so Unknown is 0 and Simulation is 3;
        ''' inserting or reordering members changes how stored bytes are read.
        ''' </summary>
        Friend Enum ReceiverMode As Byte
            Unknown
            Standby
            Active
            Simulation
        End Enum

        ''' <summary>
        ''' Invalid is 0 and DeadReckoning is 5.
        ''' </summary>
        Friend Enum FixQuality As Byte
            Invalid
            NoFix
            Fix2D
            Fix3D
            Differential
            DeadReckoning
        End Enum

        Friend Enum PowerSource As Byte
            Unknown
            Other
            Battery
            External
        End Enum

        ' Each value is one byte of the report's data, in the order ToString writes them.
        Friend Function GetReceiverMode() As ReceiverMode
            ' CType does not check the value, so a byte outside 0 to 3 yields a ReceiverMode that
            ' matches no named member rather than an error.
            Return CType(data(0), ReceiverMode)
        End Function

        Friend Function GetChannelCount() As Integer
            Return data(1)
        End Function

        Friend Function GetFixQuality() As FixQuality
            ' The same unchecked conversion applies here and in GetPowerSource.
            Return CType(data(2), FixQuality)
        End Function

        Friend Function GetPowerSource() As PowerSource
            Return CType(data(3), PowerSource)
        End Function

        Friend Function GetSatelliteCount() As Integer
            Return data(4)
        End Function

        Friend Function GetBatteryLevel() As Integer
            ' Levels and counts are returned as stored, with no scaling or limit applied here.
            Return data(5)
        End Function

        Friend Function GetSignalLevel() As Integer
            Return data(6)
        End Function

        Friend Function GetFirmwareVersion() As Integer
            Return data(7)
        End Function

        Friend Function GetMemoryUsage() As Integer
            Return data(8)
        End Function

        Friend Function GetLogUsage() As Integer
            Return data(9)
        End Function

        Friend Function GetTemperature() As Integer
            Return data(10)
        End Function

    End Class

End Class
