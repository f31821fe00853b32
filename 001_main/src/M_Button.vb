Namespace Global.M_Button

    ''' <summary>
    ''' The screens' button control: a Button that also keeps the shape, style and image offset
    ''' that the designers set.
    ''' </summary>
    Public Class M_Button
        Inherits System.Windows.Forms.Button

        Public Property AdjustImageLocation As System.Drawing.Point
        Public Property BtnShape As emunType.BtnShape
        Public Property BtnStyle As emunType.XPStyle

    End Class

    ''' <summary>The shapes and styles that the designers give an M_Button.</summary>
    Public Class emunType

        Public Enum BtnShape
            Normal
            Rectangle
            Style1
            円筒
            四角
        End Enum

        Public Enum XPStyle
            Standard
            Custom
            XP
            Flat
            Silver
            SilverWhiteVB
            OliveGreen
            ImageOnly
            RoundStone
            RoundEdge
            DotNET
            Bold_Style
            巾広で切る落ち影付きボタン
        End Enum

    End Class

End Namespace
