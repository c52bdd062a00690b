''' <summary>
''' Declares shared plain types with no behaviour of their own, used by the form and the regression
''' code. RegressionResult is what ComputeSlope fills, ArchiveState tracks whether ExportZipArchive
''' is writing, and ScriptInvoker matches InvokeMapFunction's signature.
''' </summary>
Friend Module MapTypes

    Friend Structure MapPoint
        Friend X As Double
        Friend Y As Double

        Friend Sub New(ByVal x As Double, ByVal y As Double)
            Me.X = x
            Me.Y = y
        End Sub
    End Structure

    Friend Enum MarkerSymbol
        Standard
    End Enum

    Friend NotInheritable Class ViewportInfo
    End Class

    Friend NotInheritable Class RenderSettings
    End Class

    Friend NotInheritable Class PrintSettings
    End Class

End Module

Friend Enum ViewType
    Normal
End Enum

Friend Enum ArchiveState
    None
    Idle
    Exporting
End Enum

''' <summary>The Win32 BLENDFUNCTION: four bytes in this order.</summary>
Friend Structure BlendFunction
    Friend BlendOp As Byte
    Friend BlendFlags As Byte
    Friend SourceConstantAlpha As Byte
    Friend AlphaFormat As Byte
End Structure

Friend Structure RegressionResult
    Friend Slope As Double
    ''' <summary>
    ''' Intercept is a Single while Slope is a Double, so ComputeSlope's Double intercept is
    ''' narrowed when it is stored.
    ''' </summary>
    Friend Intercept As Single
    Friend Count As Integer
    Friend LowerIndex As Integer
    Friend UpperIndex As Integer
End Structure

Friend Delegate Sub CloseAction()
Friend Delegate Sub DisplayContentAction(ByVal text As String)
Friend Delegate Sub ScriptInvoker(ByVal name As String, ByVal args() As Object)
