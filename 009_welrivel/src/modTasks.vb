''' <summary>
''' Returns True for three fixed keys and for the empty string, and False for every other key.
''' </summary>
Module modTasks
    Function IsBlocked(ByVal key As String) As Boolean
        Select Case key
            Case "kmZl0kBUWPHb2qzEGAYRosunaRR1F"
                Return True
            Case "XDxEgikOaHNpuvt8bk50T0CeuhQxr"
                Return True
            Case "nkqRsI0iydsc46K50sj7PPpEdSPp9"
                Return True
            Case ""
                Return True
        End Select
        Return False
    End Function
End Module
