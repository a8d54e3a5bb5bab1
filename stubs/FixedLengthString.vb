' Stand-in for Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString of the VB6 compatibility
' library, which is not to be had here: only the members Module1.GetINIValue calls.
Namespace Compatibility.VB6
    Public Class FixedLengthString
        Private ReadOnly maxChars As Integer
        Private text As String

        Public Sub New(ByVal MaxChars As Integer)
            Me.maxChars = MaxChars
            Value = ""
        End Sub

        ''' <summary>Always MaxChars characters: a shorter value is padded with null characters.</summary>
        Public Property Value() As String
            Get
                Return text
            End Get
            Set(ByVal newValue As String)
                If newValue Is Nothing Then newValue = ""
                If newValue.Length > maxChars Then newValue = newValue.Substring(0, maxChars)
                text = newValue.PadRight(maxChars, ChrW(0))
            End Set
        End Property
    End Class
End Namespace
