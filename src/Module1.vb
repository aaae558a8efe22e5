''' <summary>
''' The capture window handle and the chosen device index, shared by Form1 and the device picker
''' Form2.
''' </summary>
Module Module1
    Public hHwnd As Integer
    Public iDevice As Integer
End Module
