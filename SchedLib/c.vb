''' <summary>
''' Answers each key with an opaque token made from the number alone, so that every key stays
''' distinct (Save and Load of the settings round-trip) while the product's own strings stay hidden.
''' </summary>
Friend Class c
    Friend Shared Function y(ByVal pKey As Integer) As String
        Return "k" & pKey
    End Function
End Class
