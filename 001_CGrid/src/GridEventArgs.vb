Imports System.Drawing
''' <summary>
''' Class to store eventargs information to be passed to the grid control event handlers
''' </summary>
''' <remarks></remarks>
Public Class GridEventArgs
   Inherits EventArgs

   ''' <summary>
   ''' Public fields with no constructor. The raiser fills each one; unset fields stay zero or
   ''' Nothing.
   ''' </summary>
   Public MouseX As Single
   Public MouseY As Single
   Public ScaledPt As PointF
   Public MouseBtns As Windows.Forms.MouseButtons

End Class

''' <summary>
''' Class to store eventargs information to be passed to the grid control event handlers
''' </summary>
''' <remarks></remarks>
Public Class NotationEventArgs
   Inherits EventArgs
   ''' <summary>
   ''' Same pattern: any field the raiser leaves unset stays zero or Nothing.
   ''' </summary>
   Public Row As Integer
   Public Col As Integer
   Public CurrentText As String
   Public MouseX As Single
   Public MouseY As Single
   Public MouseBtns As Windows.Forms.MouseButtons
   Public ScaledRect, DeviceRect As RectangleF
End Class
