''' <summary>
''' Answer to the TIU's password challenge. The unit sends "H2 cccc okay" with a four hex digit
''' challenge; the host answers "H3" followed by the four hex digits this class works out. The
''' unit checks the answer with the same rule.
''' </summary>
Public Class class_TIUPassword

    Private Const PASSWORD_FACTOR As Integer = &H2F3B
    Private Const PASSWORD_MASK As Integer = &HA5C3

    ''' <summary>
    ''' The challenge read as a 16 bit number is multiplied by PASSWORD_FACTOR, rotated left by
    ''' five bits and XORed with PASSWORD_MASK; the low 16 bits are the answer in four upper case
    ''' hex digits. A challenge that is not hex throws.
    ''' </summary>
    Public Function CalculatePassword(ByVal challenge As String) As String
        Dim value As Long = Convert.ToInt32(challenge.Trim, 16) And &HFFFF
        value = (value * PASSWORD_FACTOR) And &HFFFF
        value = ((value << 5) Or (value >> 11)) And &HFFFF
        value = value Xor PASSWORD_MASK
        Return Hex(value).PadLeft(4, "0"c)
    End Function

End Class
