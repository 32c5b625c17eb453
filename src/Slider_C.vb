''' <summary>
''' Groups one channel's controls and its own send timer; Pult fills the fields and looks entries up
''' by ID.
''' </summary>
Public Class Slider_C
    Public ID As UInt32
    Public ScrollBar As System.Windows.Forms.VScrollBar
    Public SetButton As System.Windows.Forms.Button
    Public MASKCheckBox As System.Windows.Forms.CheckBox
    Public Level As System.Windows.Forms.Label
    Public Timer As New System.Windows.Forms.Timer
End Class
