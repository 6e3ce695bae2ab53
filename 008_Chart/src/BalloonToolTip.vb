' Chart.CustomToolTip.BalloonToolTip: the chart's balloon tool tip.
' frmChart creates one and sets its icon (LoadInitialSettings); a WinForms balloon ToolTip.
Namespace CustomToolTip

    Public Class BalloonToolTip
        Inherits ToolTip

        ' Same numbering as ToolTipIcon.
        Public Enum BalloonIcons
            None = 0
            Info = 1
            Warning = 2
            [Error] = 3
        End Enum

        Public Sub New()
            MyBase.New()
            IsBalloon = True
        End Sub

        Public Property Icon() As BalloonIcons
            Get
                Return CType(ToolTipIcon, BalloonIcons)
            End Get
            Set(ByVal Value As BalloonIcons)
                ToolTipIcon = CType(Value, ToolTipIcon)
            End Set
        End Property

    End Class

End Namespace
