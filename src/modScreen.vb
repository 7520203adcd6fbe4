' Helpers that pick monitors by display number and measure the combined desktop area.
' GetScreenFromDisplayNumber matches screens through GetDisplayNumber, and turns to
' GetFirstNonPrimaryScreen when given -1. GetTotalBounds builds one ScreenBounds spanning every
' screen.
Imports System.Windows.Forms

Public Module modScreen

    Public Function GetFirstNonPrimaryScreen() As Screen
        ' Starts as the primary screen, so with a single monitor the primary screen is returned.
        Dim nonPrimary As Screen = Screen.PrimaryScreen
        For Each s In Screen.AllScreens
            If Not s.Primary Then
                nonPrimary = s
                Exit For
            End If
        Next
        Return nonPrimary
    End Function

    Public Function GetDisplayNumber(screen As Screen) As String 'Gets the actual "display number" from the screen device name
        ' For a device name such as \\.\DISPLAY2, removing the first 11 characters leaves "2".
        Return screen.DeviceName.Remove(0, 11)
    End Function


    Public Function GetScreenFromDisplayNumber(num As Integer) As Screen 'Inverse of the above, gets the screen based off the display number
        ' A value of -1 asks for the first non-primary screen rather than a numbered one.
        If num = -1 Then
            Return GetFirstNonPrimaryScreen()
        End If

        For Each s In Screen.AllScreens
            ' The string is compared with the Integer by implicit conversion, so "2" matches 2.
            If (GetDisplayNumber(s)) = num Then
                Return s
            End If
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' Number of attached screens; assigning a value has no effect.
    ''' </summary>
    Public Property Count
        Get
            Return Screen.AllScreens.Count()
        End Get
        Set(value)

        End Set
    End Property

    Public Enum DisplayMode
        TIMER
        CLOCK
        BLACK
        TEST
    End Enum

    Public Function GetTotalBounds() As ScreenBounds
        ' All edges start at 0, so the result always includes the origin point.
        Dim bounds As New ScreenBounds
        For Each s In Screen.AllScreens
            If s.Bounds.Left < bounds.Left Then
                bounds.Left = s.Bounds.Left
            End If
            If s.Bounds.Top < bounds.Top Then
                bounds.Top = s.Bounds.Top
            End If
            If s.Bounds.Bottom > bounds.Bottom Then
                bounds.Bottom = s.Bounds.Bottom
            End If
            If s.Bounds.Right > bounds.Right Then
                bounds.Right = s.Bounds.Right
            End If
        Next
        With bounds
            .Height = .Bottom - .Top
            .Width = .Right - .Left
            ' Worked example: 3840 wide by 1080 high gives about 3.56.
            .AspectRatio = .Width / .Height
        End With
        Return bounds
    End Function

    Public Class ScreenBounds
        Public Property Left As Integer
        Public Property Top As Integer
        Public Property Right As Integer
        Public Property Bottom As Integer
        Public Property Width As Integer
        Public Property Height As Integer
        Public Property AspectRatio As Double
    End Class

End Module
