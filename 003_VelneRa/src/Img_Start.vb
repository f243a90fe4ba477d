''' <summary>
''' Splash window the Start_Img_ScaffCAD command fills in, fades in and disposes.
''' </summary>
Public Class Img_Start
End Class
