' Reads identity data from a smart card through MyKad and fills the MyKadDetails the caller passes
' in, optionally adding the photo. The steps run in a fixed order: list the readers, pick a
' supported model, select it, cache, read the text fields, split the address, read the photo if
' asked, then disconnect. readingMyCard is set at the start and cleared before each return. Each
' connection failure shows an error box and returns False.
Imports System.IO
Imports ixlavel.WelsalixOnline

Class MyKadReader

    ''' <summary>True while a card is being read.</summary>
    Private readingMyCard As Boolean

    ''' <summary>
    ''' Fills myKadDetais in place, since it is passed ByRef. Returns True only after every field is
    ''' read; readImage decides whether the photo is read and saved.
    ''' </summary>
    Public Function readFromCard(ByRef myKadDetais As MyKadDetails, ByVal readImage As Boolean) As Boolean
        readingMyCard = True
        Dim i As Integer
        Dim readers As Char()() = {}
        Dim retVal As Int32
        retVal = MyKad.GetReaders(readers)

        ' The two listed return codes each end the read at once. Any other nonzero code does too,
        ' but only that last branch also calls ClearReader.
        If retVal = -2146435043 Then
            clsTopMostMessageBox.Show("", "Error Connecting To Reader" & vbCrLf & "Please restart POS if problem persists", MessageBoxButtons.OK, MessageBoxIcon.Error)
            readingMyCard = False

            Return False
        ElseIf retVal = -2146435026 Then
            clsTopMostMessageBox.Show("", "Error Connecting To Reader" & vbCrLf & "Please restart POS if problem persists", MessageBoxButtons.OK, MessageBoxIcon.Error)
            readingMyCard = False

            Return False
        ElseIf retVal <> 0 Then
            clsTopMostMessageBox.Show("", "Error Connecting To Reader / Reader Disconnected, Please Try Again" & vbCrLf & "Please restart POS if problem persists", MessageBoxButtons.OK, MessageBoxIcon.Error)
            MyKad.ClearReader()
            readingMyCard = False

            Return False
        End If

        Dim readerStr As String = ""
        i = 0
        ' Keeps the first reader whose name matches either model and stops there. The first test
        ' is case-sensitive; the second compares in upper case, so any casing matches.
        While i <= readers.GetUpperBound(0)
            'EZ100PU Reader
            Dim tmpReaderStr As String
            tmpReaderStr = New [String](readers(i))
            If tmpReaderStr.Contains("CASTLES EZ100PU") Then
                readerStr = tmpReaderStr
                Exit While
            ElseIf tmpReaderStr.ToUpper.Contains("ALCOR MICRO USB SMART CARD READER") Then
                readerStr = tmpReaderStr
                Exit While
            End If

            'End EZ100PU
            i += 1
        End While
        If readerStr = "" Then
            clsTopMostMessageBox.Show("", "Error Connecting To Reader / No Supported Reader Found" & vbCrLf & "Please restart POS if problem persists", MessageBoxButtons.OK, MessageBoxIcon.Error)
            readingMyCard = False

            Return False
        End If
        ' When selection fails, the reader is disconnected before returning.
        If MyKad.SelectReader(readerStr) = False Then
            clsTopMostMessageBox.Show("", "Error Connecting To Reader / No IC Detected" & vbCrLf & "Please restart POS if problem persists", MessageBoxButtons.OK, MessageBoxIcon.Error)
            readingMyCard = False
            MyKad.DisconnectFromReader()

            Return False
        End If
        ' Called before the ReadInfo calls; cachedJPN1 is reset to False once the address is read.
        MyKad.CacheJPN1()

        ' Prefers OriName and falls back to Name only when OriName is empty.
        myKadDetais.name = MyKad.ReadInfo("OriName".ToCharArray()).Trim()
        If myKadDetais.name = "" Then myKadDetais.name = MyKad.ReadInfo("Name".ToCharArray()).Trim()
        myKadDetais.ic = MyKad.ReadInfo("IC".ToCharArray()).Trim()
        myKadDetais.oldIC = MyKad.ReadInfo("OldIC".ToCharArray()).Trim()
        ' CDate parses the text using the current culture.
        myKadDetais.dob = CDate(MyKad.ReadInfo("DOB".ToCharArray()).Trim())
        myKadDetais.placeOfBirth = MyKad.ReadInfo("POB".ToCharArray()).Trim()
        myKadDetais.gender = MyKad.ReadInfo("Gender".ToCharArray()).Trim()
        myKadDetais.citizen = MyKad.ReadInfo("Citizen".ToCharArray()).Trim()
        myKadDetais.issueDate = CDate(MyKad.ReadInfo("IssueDate".ToCharArray()).Trim())
        myKadDetais.race = MyKad.ReadInfo("Race".ToCharArray()).Trim()
        myKadDetais.religion = MyKad.ReadInfo("Religion".ToCharArray()).Trim()

        Dim address As String = MyKad.ReadInfo("Address".ToCharArray()).Trim()
        Dim str1 As String() = Split(address, vbLf)
        ' The second-to-last address line holds the postcode and then the city, and the last line
        ' holds the state. Because Split is limited to two parts, "50000 Kuala Lumpur" gives
        ' postcode "50000" and city "Kuala Lumpur".
        Dim str2 As String() = Split(str1(str1.Length - 2), " ", 2)
        myKadDetais.postcode = str2(0).Trim()
        myKadDetais.city = str2(1).Trim()
        myKadDetais.state = str1(str1.Length - 1).Trim()
        myKadDetais.address = MyKad.ReadInfo("Address".ToCharArray()).Trim()

        MyKad.cachedJPN1 = False
        If readImage Then
            Dim ms2 As New MemoryStream()
            MyKad.ReadPhoto(ms2)

            ' Each read saves tempImg.jpg under SettingLoc, replacing the previous file. The photo
            ' is also kept as a byte array.
            Dim img As Image = Image.FromStream(ms2)
            img.Save(SettingLoc & "tempImg.jpg")

            Dim converter As ImageConverter = New ImageConverter()
            myKadDetais.photo = CType(converter.ConvertTo(img, GetType(Byte())), Byte())
            myKadDetais.photoPath = SettingLoc & "tempImg.jpg"
        End If

        ' On success, the flag is cleared and the reader released, as the failure paths also do.
        readingMyCard = False
        MyKad.DisconnectFromReader()

        Return True
    End Function

End Class
