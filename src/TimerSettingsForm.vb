Option Strict On
Option Explicit On
Imports System

Partial Public NotInheritable Class TimerSettingsForm
    Friend ResultCode As Integer
    Friend SelectedOption As Short
    Private compact As Boolean

    Public Sub New(ByVal isCompact As Boolean)
        ' frmTime_Load runs before compact is set, so it always sees False.
        frmTime_Load()
        Me.compact = isCompact
    End Sub
End Class
