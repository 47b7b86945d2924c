''' <summary>
''' Holds a whole settings file in memory. OpenIni for reading loads the file and closes it. OpenIni
''' for writing, followed by WriteIni, replaces the file with the in-memory content. The ID and name
''' properties only echo the last successful lookup, update or add.
''' </summary>
Public Class clsIniFile
    'max number of sections in ini file.
    'We could use ReDim Preserve to increase this size,
    'but this results in performance hit
    Const INI_SECTIONS = 50
    'initial number of keys in each section
    'increased dy 50 whenever number of keys in any section is exceeded
    Const INI_KEYS = 50
    'initial number of comment lines allowed at top of file
    Const INI_COMMENTS = 50
    'structure for our ini file
    Private Structure IniSection
        ''' <summary>
        ''' Parallel arrays: entry j of KeyName pairs with entry j of KeyValue. KeyCount counts the
        ''' used entries, including comment and blank lines, which WriteIni writes in order.
        ''' </summary>
        Dim Title As String
        Dim KeyCount As Integer
        Dim KeyName() As String
        Dim KeyValue() As String
    End Structure
    'private variables
    'the big array that holds everything
    Private mySections() As IniSection
    'count of sections that have been read/written
    Private iniSectionCount As Integer = 0
    'array that holds the header comment lines
    Private headerComments() As String
    'count of comment lines at start of ini file
    Private headerCommentCount As Integer
    'input file content for reading
    Private tsIn As System.IO.StreamReader
    'output file content for writing
    Private tsOut As System.IO.StreamWriter
    'the following variables that hold key info
    'are declared as private variables, and exposed
    'to the outside world via properties.
    'these properties all have Get and Let methods
    'used when getting/setting file values.
    Private mvarFileName As String
    ''' <summary>
    ''' Setting these through their properties changes only the fields, never the stored file data.
    ''' </summary>
    Private mvarSectionName As String
    Private mvarKeyName As String
    Private mvarKeyValue As String
    Private mvarNumKeysInSection As Integer
    'SectioID is for info only...setting a value
    'to this variable by the user will do nothing
    Private mvarSectionID As Integer = -1
    ''' <summary>
    ''' Stays -1 until a lookup, update or add records a position.
    ''' </summary>
    Private mvarKeyID As Integer = -1
    'opens an Ini file for Read or Write
    'the FileName parameter is optional. If supplied, it overrides
    'the current FileName property
    'returns True if successful, false otherwise
    Public Function OpenIni(Optional ByVal FileName As String = "", Optional ByVal ForRead As Boolean = True) As Boolean
        Dim reply = False
        ' An empty FileName keeps the name set earlier through the FileName property.
        If Len(FileName) > 0 Then mvarFileName = FileName
        Try
            If ForRead Then
                ' Exit Function returns the default False, so a missing file gives False and
                ' leaves the loaded data untouched.
                If Not System.IO.File.Exists(mvarFileName) Then Exit Function
                tsIn = New System.IO.StreamReader(mvarFileName)
                reply = ReadIni()
            Else
                'overwite the previous file if it exists
                If System.IO.File.Exists(mvarFileName) Then System.IO.File.Delete(mvarFileName)
                ' The old file was deleted just before this, so it is gone even if WriteIni later
                ' fails. StreamWriter writes UTF-8 without a byte order mark by default.
                tsOut = New System.IO.StreamWriter(mvarFileName)
                reply = True
            End If
        Catch ex As Exception
        End Try
        Return reply
    End Function
    'closes the ini file opened by OpenIni
    'returns True if successful, false otherwise
    Public Function CloseIni(Optional ByVal ForRead As Boolean = True) As Boolean
        ' Only the stream chosen by ForRead is closed. True is returned even when that stream was
        ' never opened.
        Dim reply = False
        Try
            If ForRead Then
                If Not IsNothing(tsIn) Then
                    tsIn.Close()
                    tsIn = Nothing
                End If
            Else
                If Not IsNothing(tsOut) Then
                    tsOut.Close()
                    tsOut = Nothing
                End If
            End If
            reply = True
        Catch ex As Exception
        End Try
        Return reply
    End Function
    'private function used to read in the ini file
    Private Function ReadIni() As Boolean
        Dim reply As Boolean = False
        Dim inSection As Boolean
        Dim j As Integer
        Dim s As String
        Dim kvArray() As String
        ' ReDim x(50) makes 51 slots, so each array starts with one slot more than the constant.
        Dim curSectionSize As Integer = INI_SECTIONS
        Dim curKeySize As Integer = INI_KEYS
        Dim curCommentSize As Integer = INI_COMMENTS
        ' The counters start at -1 and hold the last filled index while reading. Each is raised by
        ' one at the end of its phase so that it becomes a count.
        iniSectionCount = -1
        j = -1
        inSection = False
        'initial size of headerComments
        headerCommentCount = -1

        Try
            ReDim mySections(curSectionSize)
            ReDim headerComments(curCommentSize)
            Do While Not tsIn.EndOfStream
                ' Trimming lets indented comment lines be recognised, but every stored line loses
                ' its outer spaces and is written back trimmed.
                s = tsIn.ReadLine.Trim
                ' A key line before the first section is kept with the header comments.
                Select Case IsCommentLine(s) Or (Not inSection And Left(s, 1) <> "[")
                    Case True
                        ' Comment and blank lines inside a section are kept as entries whose
                        ' KeyName is the whole line and whose KeyValue is empty. WriteIni writes
                        ' them back bare because the same comment test matches the name.
                        If inSection Then
                            'add comment to section until full
                            j += 1
                            ' The arrays run from 0 to curKeySize, which gives curKeySize + 1
                            ' slots. They grow 50 slots at a time, and only when j passes the last
                            ' slot.
                            If j > curKeySize Then
                                'adjust size of this section key array
                                'to make room for more keys/values
                                curKeySize += INI_KEYS
                                ReDim Preserve mySections(iniSectionCount).KeyName(curKeySize)
                                ReDim Preserve mySections(iniSectionCount).KeyValue(curKeySize)
                            End If
                            'set key name and key value to comment string
                            mySections(iniSectionCount).KeyName(j) = s
                            mySections(iniSectionCount).KeyValue(j) = ""
                        Else
                            'add comment to header until full
                            headerCommentCount += 1
                            If headerCommentCount > curCommentSize Then
                                curCommentSize += INI_COMMENTS
                                ReDim Preserve headerComments(curCommentSize)
                            End If
                            headerComments(headerCommentCount) = s
                        End If
                    ' The value tested here is False, so a line starting with "[" matches.
                    Case Is = (Left(s, 1) <> "[")
                        If inSection = False Then
                            'we just finished reading in the Ini Header
                            'so resize the headerComments() array
                            If headerCommentCount >= 0 Then
                                ReDim Preserve headerComments(headerCommentCount)
                            End If
                            'increment headerCommentCount so it holds total number of ini header comments
                            headerCommentCount += 1
                        End If
                        inSection = True
                        'we just finished reading in a section, so
                        'resize mySections() array for previous section
                        If iniSectionCount >= 0 Then
                            ' Trims the finished section to its used slots. With j = -1 this
                            ' leaves an empty array and KeyCount 0.
                            ReDim Preserve mySections(iniSectionCount).KeyName(j)
                            ReDim Preserve mySections(iniSectionCount).KeyValue(j)
                            'total number of keys in the section
                            mySections(iniSectionCount).KeyCount = j + 1
                        End If
                        'increment iniSectionCount to hold count of sections read in so far
                        iniSectionCount += 1
                        If iniSectionCount > curSectionSize Then
                            curSectionSize += INI_SECTIONS
                            ReDim Preserve mySections(curSectionSize)
                        End If
                        ' Takes the text between the first character and the first "]". For
                        ' "[Setup]" InStr gives 7, so Mid reads 5 characters and the title is
                        ' "Setup". Spaces inside the brackets stay in the title.
                        mySections(iniSectionCount).Title = Mid(s, 2, InStr(s, "]") - 2)
                        'reset the key counter
                        j = -1
                        'and reset the keys array size
                        curKeySize = INI_KEYS
                        ReDim mySections(iniSectionCount).KeyName(curKeySize)
                        ReDim mySections(iniSectionCount).KeyValue(curKeySize)
                    Case Else
                        j += 1
                        'key things, increment array if necessary
                        If j > curKeySize Then
                            'add room for more keys/values
                            curKeySize += INI_KEYS
                            ReDim Preserve mySections(iniSectionCount).KeyName(curKeySize)
                            ReDim Preserve mySections(iniSectionCount).KeyValue(curKeySize)
                        End If
                        ' The limit of 2 keeps every later "=" in the value, so "Path=a=b" gives
                        ' name "Path" and value "a=b". Spaces around the "=" are kept, so "Key =
                        ' v" gives name "Key " and value " v".
                        kvArray = Split(s, "=", 2)
                        mySections(iniSectionCount).KeyName(j) = kvArray(0)
                        ' A line with no "=" is stored with an empty value, and WriteIni writes it
                        ' back as "name=".
                        If UBound(kvArray) = 0 Then
                            'no value
                            mySections(iniSectionCount).KeyValue(j) = ""
                        Else
                            mySections(iniSectionCount).KeyValue(j) = kvArray(1)
                        End If
                End Select
            Loop
            'redimension the last set of key/value arrays if necessary
            If iniSectionCount >= 0 Then
                ' Trims the last section's keys and then the section array to their last used
                ' index. When the last section has no entries, its arrays keep their spare slots
                ' and KeyCount stays 0.
                If j >= 0 Then
                    ReDim Preserve mySections(iniSectionCount).KeyName(j)
                    ReDim Preserve mySections(iniSectionCount).KeyValue(j)
                    mySections(iniSectionCount).KeyCount = j + 1
                End If
                'resize the last section
                ReDim Preserve mySections(iniSectionCount)
            End If
            'no section was read, so make the header comment index a count here
            If Not inSection Then headerCommentCount += 1
            'increment sectionCount 1 more time to give it its actual value,
            'ie to tell us the number of total sections, not just maximum index
            iniSectionCount += 1
            ' The reader is closed here when the loop finishes, and in the Catch after an error.
            ' Reply is True only when reading and closing both succeed.
            reply = CloseIni(True)
        Catch ex As Exception
            ' Errors are shown to the user in a message box, and the function returns False.
            MsgBox("ReadIni Exception: " & ex.Message)
            CloseIni(True)
        End Try
        Return reply
    End Function
    'private function to determine if a particular line of
    'text is a comment line (or a blank line which we'll count
    'as a comment line). Returns True or False
    Private Function IsCommentLine(ByVal strLine As String) As Boolean
        'if line length=0 or first character is a "#" or a ";", treat this
        'record as a comment line
        Dim reply As Boolean = ((Len(strLine) = 0) Or _
                                    (Left(strLine, 1) = "#") Or _
                                    (Left(strLine, 1) = ";"))
        ' Only the first character is tested, so the line must be trimmed first, as ReadIni does.
        Return reply
    End Function
    'method to write an ini file.
    'this method writes everything in the object to a file
    Public Function WriteIni() As Boolean
        ' Needs OpenIni with ForRead False first. With no writer, the exception is shown in a
        ' message box and False is returned. The writer is closed only on success.
        Dim reply As Boolean = False
        Dim i, j As Integer
        Try
            ' headerCommentCount is a count here, not a last index.
            For i = 0 To headerCommentCount - 1
                tsOut.WriteLine(headerComments(i))
            Next i
            For i = 0 To iniSectionCount - 1
                tsOut.WriteLine("[" & mySections(i).Title & "]")
                For j = 0 To mySections(i).KeyCount - 1
                    ' Entries whose name is blank or starts with "#" or ";" are written without
                    ' "=", and their value is dropped. This covers comments read from the file and
                    ' any key added under such a name.
                    If Me.IsCommentLine(mySections(i).KeyName(j)) Then
                        tsOut.WriteLine(mySections(i).KeyName(j))
                    Else
                        tsOut.WriteLine(mySections(i).KeyName(j) & "=" & mySections(i).KeyValue(j))
                    End If
                Next j
            Next i
            reply = CloseIni(False)
        Catch ex As Exception
            MsgBox("WriteIni Exception: " & ex.Message)
        End Try
        Return reply
    End Function
    'method to get a ini Key value
    Public Function GetKeyValue(ByVal keyNm As String, ByVal sectionNm As String, ByRef iSectionID As Integer, ByRef iKeyID As Integer) As String
        Dim reply As String = ""
        Dim i, j As Integer
        ' Returns "" both when nothing is found and when the key's value is empty. The ByRef IDs
        ' and the current-key fields change only when a key is found.
        If Len(keyNm) = 0 OrElse Len(sectionNm) = 0 OrElse iniSectionCount < 1 Then Return reply
        ' Comment-like names are refused, so a lookup never matches a stored comment line.
        If Me.IsCommentLine(keyNm) Then Return reply
        Try
            For i = 0 To iniSectionCount - 1
                ' vbTextCompare makes section and key matching case-insensitive. When names
                ' repeat, the first match wins.
                If StrComp(sectionNm, mySections(i).Title, vbTextCompare) = 0 Then
                    For j = 0 To mySections(i).KeyCount - 1
                        If StrComp(keyNm, mySections(i).KeyName(j), vbTextCompare) = 0 Then
                            'found key, set internal variables
                            mvarKeyValue = mySections(i).KeyValue(j)
                            mvarKeyID = j
                            mvarSectionID = i
                            mvarKeyName = keyNm
                            mvarSectionName = sectionNm
                            mvarNumKeysInSection = mySections(i).KeyCount
                            iSectionID = mvarSectionID
                            iKeyID = mvarKeyID
                            reply = mvarKeyValue
                            Return reply
                        End If
                    Next j
                End If
            Next i
        Catch ex As Exception
        End Try
        Return reply
    End Function
    'method to get a ini Key value
    Public Function GetKeyValue(ByVal keyNm As String, ByVal sectionNm As String) As String
        ' Passing the private fields ByRef lets a found key update SectionID and KeyID directly.
        Return GetKeyValue(keyNm, sectionNm, mvarSectionID, mvarKeyID)
    End Function
    'Get/Let methods for internal private variables
    Public Property FileName() As String
        Get
            FileName = mvarFileName
        End Get
        Set(ByVal value As String)
            mvarFileName = value
        End Set
    End Property
    Public Property SectionName() As String
        Get
            SectionName = mvarSectionName
        End Get
        Set(ByVal value As String)
            mvarSectionName = value
        End Set
    End Property
    ''' <summary>
    ''' Counts comment and blank lines in the section as well as keys.
    ''' </summary>
    Public ReadOnly Property NumKeysInSection() As Integer
        Get
            NumKeysInSection = mvarNumKeysInSection
        End Get
    End Property
    Public Property KeyName() As String
        Get
            KeyName = mvarKeyName
        End Get
        Set(ByVal value As String)
            mvarKeyName = value
        End Set
    End Property
    Public Property KeyValue() As String
        Get
            KeyValue = mvarKeyValue
        End Get
        Set(ByVal value As String)
            mvarKeyValue = value
        End Set
    End Property
    Public Property KeyID() As Integer
        Get
            KeyID = mvarKeyID
        End Get
        Set(ByVal value As Integer)
            mvarKeyID = value
        End Set
    End Property
    Public Property SectionID() As Integer
        Get
            SectionID = mvarSectionID
        End Get
        Set(ByVal value As Integer)
            mvarSectionID = value
        End Set
    End Property
    'method to get a key name
    Public Function GetKeyName(ByVal iKeyID As Integer, ByVal iSectionID As Integer) As String
        Dim reply As String
        Try
            reply = mySections(iSectionID).KeyName(iKeyID)
        Catch ex As Exception
            reply = ""
        End Try
        Return reply
    End Function
    'method to get a key name from a section name
    Public Function GetKeyName(ByVal iKeyID As Integer, ByVal SectionNm As String) As String
        Dim reply As String = ""
        Dim i As Integer
        If Len(SectionNm) = 0 OrElse iniSectionCount < 1 Then Return reply
        Try
            For i = 0 To iniSectionCount - 1
                If StrComp(SectionNm, mySections(i).Title, vbTextCompare) = 0 Then
                    ' An out-of-range index throws here, before the IDs are set, so they keep
                    ' their old values and "" is returned.
                    reply = mySections(i).KeyName(iKeyID)
                    mvarSectionID = i
                    mvarKeyID = iKeyID
                    Return reply
                End If
            Next i
        Catch ex As Exception
        End Try
        Return reply
    End Function
    'method to get a key value
    Public Function GetKeyValue(ByVal iKeyID As Integer, ByVal iSectionID As Integer) As String
        Dim reply As String
        Try
            ' Invalid indexes return "" instead of raising. A comment entry also returns "".
            reply = mySections(iSectionID).KeyValue(iKeyID)
        Catch ex As Exception
            reply = ""
        End Try
        Return reply
    End Function
    'method to get a key value from a key name
    Public Function GetKeyValue(ByVal KeyName As String, ByVal iSectionID As Integer) As String
        Dim reply As String = ""
        Dim i As Integer
        Try
            ' An invalid section index is caught and gives "".
            For i = 0 To mySections(iSectionID).KeyCount - 1
                If StrComp(KeyName, mySections(iSectionID).KeyName(i), vbTextCompare) = 0 Then
                    mvarKeyID = i
                    reply = mySections(iSectionID).KeyValue(i)
                    Return reply
                End If
            Next
        Catch ex As Exception
        End Try
        Return reply
    End Function
    'method to get section id from section name
    Public Function GetSectionIDFromName(ByVal sectionNm As String) As Integer
        Dim reply As Integer = -1
        Dim i As Integer
        If Len(sectionNm) = 0 OrElse iniSectionCount < 1 Then Return reply
        Try
            For i = 0 To iniSectionCount - 1
                If StrComp(sectionNm, mySections(i).Title, vbTextCompare) = 0 Then
                    reply = i
                    Return reply
                End If
            Next i
        Catch ex As Exception

        End Try
        Return reply
    End Function
    'method to set an existing key value
    Public Function UpdateKeyValue(ByVal KeyVal As String, ByVal KeyNm As String, ByVal SectionNm As String, ByRef iSectionID As Integer, ByRef iKeyID As Integer) As Boolean
        Dim i, j As Integer
        Dim reply = False
        If Len(KeyNm) = 0 OrElse Len(SectionNm) = 0 OrElse iniSectionCount < 1 Then Exit Function
        If Me.IsCommentLine(KeyNm) Then Exit Function
        Try
            For i = 0 To iniSectionCount - 1
                If StrComp(SectionNm, mySections(i).Title, vbTextCompare) = 0 Then
                    For j = 0 To mySections(i).KeyCount - 1
                        If StrComp(KeyNm, mySections(i).KeyName(j), vbTextCompare) = 0 Then
                            'update internal variables
                            mvarKeyValue = KeyVal
                            mySections(i).KeyValue(j) = mvarKeyValue
                            mvarKeyID = j
                            mvarSectionID = i
                            mvarKeyName = KeyNm
                            mvarSectionName = SectionNm
                            mvarNumKeysInSection = mySections(i).KeyCount
                            iSectionID = mvarSectionID
                            iKeyID = mvarKeyID
                            reply = True
                            Return reply
                        End If
                    Next j
                End If
            Next i
        Catch ex As Exception
        End Try
        Return reply
    End Function
    'same as previous method, but uses internal variables
    'for passed ByRef variables
    Public Function UpdateKeyValue(ByVal KeyVal As String, ByVal KeyNm As String, ByVal SectionNm As String) As Boolean
        Return UpdateKeyValue(KeyVal, KeyNm, SectionNm, mvarSectionID, mvarKeyID)
    End Function
    'method to update a known key value
    Public Function UpdateKeyValue(ByVal KeyVal As String, ByVal KeyNm As String, ByVal iSectionID As Integer) As Boolean
        Dim i As Integer
        Dim reply As Boolean = False
        If Len(KeyNm) = 0 Then Return reply
        Try
            ' There is no early exit, so every entry with this name is updated and KeyID ends at
            ' the last one.
            For i = 0 To mySections(iSectionID).KeyCount - 1
                If StrComp(KeyNm, mySections(iSectionID).KeyName(i), vbTextCompare) = 0 Then
                    'update internal variables
                    mySections(iSectionID).KeyValue(i) = KeyVal
                    mvarSectionID = iSectionID
                    mvarKeyID = i
                    reply = True
                End If
            Next
        Catch ex As Exception
        End Try
        Return reply
    End Function
    'method to update a known key value
    Public Function UpdateKeyValue(ByVal KeyVal As String, ByVal iKeyID As Integer, ByVal iSectionID As Integer) As Boolean
        ' A comment entry accepts a value here, but WriteIni never writes the values of comment
        ' entries.
        Dim reply As Boolean = False
        Try
            'just set the value
            mySections(iSectionID).KeyValue(iKeyID) = KeyVal
            'and update internal variables
            mvarSectionID = iSectionID
            mvarKeyID = iKeyID
            reply = True
        Catch ex As Exception
        End Try
        Return reply
    End Function
    'method to add/update a key value
    Public Function AddKeyValue(ByVal KeyVal As String, ByVal KeyNm As String, ByVal SectionNm As String, ByRef iSectionID As Integer, ByRef iKeyID As Integer) As Boolean
        Dim reply As Boolean = False
        Dim i, j As Integer
        ' Needs at least one section, which AddSection can create. Returns False when the key
        ' already exists or the section is not found.
        If Len(KeyNm) = 0 OrElse Len(SectionNm) = 0 OrElse iniSectionCount < 1 Then Exit Function
        Try
            For i = 0 To iniSectionCount - 1
                If StrComp(SectionNm, mySections(i).Title, vbTextCompare) = 0 Then
                    For j = 0 To mySections(i).KeyCount - 1
                        If StrComp(KeyNm, mySections(i).KeyName(j), vbTextCompare) = 0 Then
                            'key already exists--you can't add it again...use UpdateKeyValue instead
                            Exit Function
                        End If
                    Next
                    'if you get here, then key doesn't exist--so add it
                    mvarKeyID = mySections(i).KeyCount
                    'resize the key arrays
                    ReDim Preserve mySections(i).KeyName(mvarKeyID)
                    ReDim Preserve mySections(i).KeyValue(mvarKeyID)
                    'now add the new last key index
                    mySections(i).KeyName(mvarKeyID) = KeyNm
                    mySections(i).KeyValue(mvarKeyID) = KeyVal
                    mySections(i).KeyCount = mvarKeyID + 1
                    'set internal variables
                    mvarKeyValue = KeyVal
                    mvarSectionID = i
                    mvarKeyName = KeyNm
                    mvarSectionName = SectionNm
                    mvarNumKeysInSection = mySections(i).KeyCount
                    iSectionID = mvarSectionID
                    iKeyID = mvarKeyID
                    reply = True
                    Return reply
                End If
            Next i
        Catch ex As Exception
        End Try
        Return reply
    End Function
    'overloaded version of previous function using internal variables
    Public Function AddKeyValue(ByVal KeyVal As String, ByVal KeyNm As String, ByVal SectionNm As String) As Boolean
        Return AddKeyValue(KeyVal, KeyNm, SectionNm, mvarSectionID, mvarKeyID)
    End Function
    'method to add/update a key value to an existing section
    Public Function AddKeyValue(ByVal KeyVal As String, ByVal KeyNm As String, ByVal iSectionID As Integer) As Boolean
        Dim reply As Boolean = False
        Dim i As Integer
        Try
            ' There is no empty-name or comment check here, unlike the section-name overload. A
            ' blank name or one starting with "#" is later written as a bare line.
            For i = 0 To mySections(iSectionID).KeyCount - 1
                If StrComp(KeyNm, mySections(iSectionID).KeyName(i), vbTextCompare) = 0 Then
                    'key already exists--you can't add it again...use UpdateKeyValue instead
                    Exit Function
                End If
            Next
            'if you get here, then key doesn't exist--so add it
            mvarKeyID = mySections(iSectionID).KeyCount
            'resize the key arrays
            ReDim Preserve mySections(iSectionID).KeyName(mvarKeyID)
            ReDim Preserve mySections(iSectionID).KeyValue(mvarKeyID)
            'now add the new last key index
            mySections(iSectionID).KeyName(mvarKeyID) = KeyNm
            mySections(iSectionID).KeyValue(mvarKeyID) = KeyVal
            mySections(iSectionID).KeyCount = mvarKeyID + 1
            'set internal variables
            mvarKeyValue = KeyVal
            mvarSectionID = iSectionID
            mvarKeyName = KeyNm
            mvarSectionName = mySections(iSectionID).Title
            mvarNumKeysInSection = mySections(iSectionID).KeyCount
            reply = True
        Catch ex As Exception
        End Try
        Return reply
    End Function
    'method to add a new key/section combo
    Public Function AddSection(ByVal keyVals() As String, ByVal keyNms() As String, ByVal SectionNm As String, ByRef iSectionID As Integer) As Boolean
        Dim reply As Boolean = False
        Dim i, j As Integer

        If Len(SectionNm) = 0 Then Exit Function
        ' Arrays of unequal length, or a Nothing array, give False. Empty arrays make a section
        ' with no keys.
        Try
            'arrays must be same size
            If UBound(keyVals) <> UBound(keyNms) Then Exit Function
            'make sure section name doesn't already exist
            If iniSectionCount > 0 Then
                For i = 0 To iniSectionCount - 1
                    ' Section names must be unique ignoring case, so a duplicate gives False.
                    If StrComp(SectionNm, mySections(i).Title, vbTextCompare) = 0 Then Exit Function
                Next
                'get index of next array to be added
                mvarSectionID = iniSectionCount
            Else
                'starting new ini file
                mvarSectionID = 0
            End If

            'resize mySections()
            ReDim Preserve mySections(mvarSectionID)
            'now fill the elements in our new section
            mySections(mvarSectionID).Title = SectionNm
            j = UBound(keyVals)
            mySections(mvarSectionID).KeyCount = j + 1
            'resize the key and value arrays
            ReDim mySections(mvarSectionID).KeyName(j)
            ReDim mySections(mvarSectionID).KeyValue(j)
            'fill in the keyName and keyValue arrays and finish the section
            For i = 0 To j
                ' Key names are copied as given, with no duplicate or comment check.
                mySections(mvarSectionID).KeyName(i) = keyNms(i)
                mySections(mvarSectionID).KeyValue(i) = keyVals(i)
            Next
            ' The count is raised only after the section is filled, and WriteIni includes the
            ' section only from then on.
            iniSectionCount += 1
            iSectionID = mvarSectionID
            reply = True
        Catch ex As Exception

        End Try
        Return reply
    End Function
    'and the overloaded version of previous function
    Public Function AddSection(ByVal keyVals() As String, ByVal keyNms() As String, ByVal SectionNm As String) As Boolean
        Return AddSection(keyVals, keyNms, SectionNm, mvarSectionID)
    End Function
End Class
