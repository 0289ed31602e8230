''' <summary>
''' Control characters the terminals use that Microsoft.VisualBasic.ControlChars lacks.
''' </summary>
Public NotInheritable Class ControlChars

    ''' <summary>
    ''' ENQ, sent to ask the equipment on the terminal for a reading.
    ''' </summary>
    Public Const Enq As Char = ChrW(5)

End Class
