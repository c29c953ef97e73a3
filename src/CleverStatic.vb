''' <summary>
''' The palette that the stages screen reads by number. Only the numbers the code uses are held;
''' they match the twin sections screen where it shows the same part.
''' </summary>
Public Module CleverStatic
    Public Function Colorz(Index As Integer) As Color
        Select Case Index
            Case 1 : Return Color.FromArgb(255, 255, 102, 51)
            Case 6 : Return Color.White
            Case 9 : Return Color.Orange
            Case 44 : Return Color.RoyalBlue
            Case 130 : Return Color.Gray
            Case 137 : Return Color.FromArgb(255, 145, 90, 1)
            Case 190 : Return Color.FromArgb(255, 255, 0, 102)
            Case 206 : Return Color.FromArgb(255, 253, 242, 167)
            Case Else : Return Color.Black
        End Select
    End Function
End Module
