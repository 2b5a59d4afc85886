''' <summary>
''' Groups one person's identity-card details (name, birth, address parts and so on) as mutable
''' fields, with the photo kept both as raw bytes and as a path string.
''' </summary>
Structure MyKadDetails
    Dim name As String
    Dim ic As String
    Dim oldIC As String
    Dim dob As Date
    Dim placeOfBirth As String
    Dim gender As String
    Dim citizen As String
    Dim issueDate As Date
    Dim race As String
    Dim religion As String
    Dim address As String
    Dim postcode As String
    Dim city As String
    Dim state As String
    Dim photo As Byte()
    Dim photoPath As String
End Structure
