''' <summary>
''' Plain holder of integer add-on options, including FirstCharInfo's six values Zero through Plus;
''' FirstCharInfo is a structure, so ToDialFirstChar returns a copy and changing one field means
''' assigning a new FirstCharInfo.
''' </summary>
Public Class SettingsAddOn

    Public Property AddOn As Integer
    Public Property ToDialMinDigit As Integer
    Public Property ToDialFirstChar As FirstCharInfo
    Public Property Voice As Integer
    Public Property Image As Integer

    Structure FirstCharInfo
        Public Property Zero As Integer
        Public Property One As Integer
        Public Property Two As Integer
        Public Property Sharp As Integer
        Public Property Asterisk As Integer
        Public Property Plus As Integer
        Public Sub New(zero As Integer, one As Integer, two As Integer, sharp As Integer, asterisk As Integer, plus As Integer)
            Me.Zero = zero
            Me.One = one
            Me.Two = two
            Me.Sharp = sharp
            Me.Asterisk = asterisk
            Me.Plus = plus
        End Sub
    End Structure

End Class
