''' <summary>
''' Keeps a whole INI file in memory as one CrLf-separated string, reads and changes values in it,
''' and writes it back on Save. GetValue and SetValue first find a category's character range with
''' GetCategoryIndex, then a member line inside it with GetMemberIndex. GetItemValue parses the text
''' after "=", while NewCategory, NewMember and ReplaceMember splice text into IniData. Each edit
''' shifts later offsets, so ranges are found again on every call and never kept. Shared helpers
''' turn arrays into comma-delimited text and back.
''' </summary>
Public Class IniManager
    Private IniFile As String   ' Name de archivo INI
    Private IniData As String   ' Data leida
    Private FileStream As System.IO.FileStream
    Private Const CATEGORYPREFIX As String = "["
    Private Const CATEGORYSUFFIX As String = "]"
    Private Const LINESEPARATOR As String = vbCrLf

    Sub New(ByVal path As String)
        IniFile = path
        ' OpenOrCreate makes an empty file when the path does not exist, so a new path starts with
        ' a zero-length byte array (upper bound -1) and empty IniData.
        FileStream = System.IO.File.Open(IniFile, IO.FileMode.OpenOrCreate)

        Dim FileContent(FileStream.Length - 1) As Byte
        FileStream.Read(FileContent, 0, FileContent.Length)
        FileStream.Close()

        Dim LoadedIniString As New System.Text.StringBuilder
        Dim i As Integer
        For i = 0 To FileContent.Length - 1
            ' Each byte becomes one character through Chr, with no text decoding, and Save turns
            ' each character back into one byte with Asc, so offsets in IniData match byte
            ' positions in the file.
            LoadedIniString.Append(Chr(FileContent(i)))
        Next

        IniData = LoadedIniString.ToString()
        ' A last line without its line break, as a hand-edited file may have, gets one, so that
        ' Save keeps it and a new member does not join it.
        If IniData.Length > 0 AndAlso Not IniData.EndsWith(LINESEPARATOR) Then IniData &= LINESEPARATOR
    End Sub

    Property IniLocationAndName() As String
        Get
            Return IniFile
        End Get
        Set(ByVal Value As String)
            ' Changing the path neither reloads nor moves data; the next Save writes the current
            ' IniData to the new path.
            IniFile = Value
        End Set
    End Property


    ReadOnly Property IniLocation() As String
        Get
            Return System.IO.Path.GetDirectoryName(IniFile)
        End Get
    End Property

    ''' <summary>  
    ''' Genera dato separado por comas a partir
    ''' de un arreglo de datos  
    ''' </summary>  
    ''' <param name="Data">Datos</param>  
    Public Shared Function DelimitedDataFromArray(ByVal Data() As String) As String
        ' Every item, the last included, is followed by a comma, so {"a","b"} gives "a,b," and an
        ' empty array gives an empty string.
        Dim DelimitedData As String = ""
        Dim i As Integer
        For i = 0 To Data.Length - 1
            DelimitedData += Data(i) + ","
        Next
        Return DelimitedData
    End Function

    Public Shared Function DelimitedDataFromArray(ByVal Data() As Integer) As String
        Dim StringArray(Data.Length - 1) As String
        Dim i As Integer
        For i = 0 To StringArray.Length - 1
            ' Items are joined by the String overload, so the result also ends in a comma.
            StringArray(i) = Data(i).ToString
        Next

        Return DelimitedDataFromArray(StringArray)
    End Function

    ''' <summary>  
    ''' Separa datos delimitados por comas
    ''' en un arreglo
    ''' </summary>  
    ''' <param name="Data">Datos separados por
    ''' comas</param>  
    Public Shared Function DelimitedDataToStringArray(ByVal Data As String) As String()
        Dim AddData As String
        Dim FinalArray As String()
        Dim TempData As New ArrayList
        Dim pos1 As Integer
        ' The inner loop collects characters from pos1 and stops with pos1 on the next comma, and
        ' Next then steps past it. Tracing "a,b,": "a" stops at 1, Next moves to 2, "b" stops at
        ' 3, Next moves to 4 and ends, giving {"a","b"}, so the trailing comma from
        ' DelimitedDataFromArray adds no empty item.
        For pos1 = 0 To Data.Length - 1
            AddData = ""
            Do
                AddData += Data(pos1)
                pos1 += 1
            Loop While pos1 < Data.Length AndAlso Data(pos1) <> ","
            TempData.Add(AddData)
        Next
        Dim i As Integer
        ' An empty input leaves TempData empty and yields a zero-length array.
        ReDim FinalArray(TempData.Count - 1)
        For i = 0 To FinalArray.Length - 1
            FinalArray(i) = TempData.Item(i)
        Next i
        Return FinalArray
    End Function

    Public Shared Function DelimitedDataToIntegerArray(ByVal Data As String) As Integer()
        Dim StringArray() As String = DelimitedDataToStringArray(Data)
        Dim IntArray(StringArray.Length - 1) As Integer
        Dim i As Integer
        For i = 0 To IntArray.Length - 1
            ' Val reads the leading number of each item, so "12abc" gives 12 and an item with no
            ' leading number gives 0.
            IntArray(i) = Val(StringArray(i))
        Next i
        Return IntArray
    End Function

    ' Nueva categoria
    Private Sub NewCategory(ByVal Category As Object)
        ' The header goes at the very end after a blank line and ends in CrLf, which
        ' GetCategoryIndex needs in order to see it as a header; with no later "[", the new
        ' category's range runs to the end of IniData.
        IniData &= vbCrLf & CATEGORYPREFIX & Category & CATEGORYSUFFIX & vbCrLf
    End Sub

    ' Nuevo miembro
    Private Sub NewMember(ByVal Member As String, _
       ByVal MemberIndex As Integer, ByVal Value As Object)
        ' MemberIndex must be the start of a line, so the new line, such as "Width = 10" plus
        ' CrLf, sits between whole lines; a Nothing value writes "Width = ".
        Dim DataBefore As String = IniData.Substring(0, MemberIndex)
        Dim DataAfter As String = IniData.Substring(MemberIndex)
        Dim MemberString As String
        If Value Is Nothing Then
            MemberString = String.Format("{0} = {1}", Member, _
               String.Empty) & LINESEPARATOR
        Else
            MemberString = String.Format("{0} = {1}", Member, _
               Value.ToString()) & LINESEPARATOR
        End If
        IniData = DataBefore + MemberString + DataAfter
    End Sub

    ' Localiza indices de categoria
    Private Function GetCategoryIndex(ByVal Category As String, _
       ByRef startCategoryIndex As Integer, _
       ByRef endCategoryIndex As Integer) As Boolean
        Dim pos As Integer
        Dim pos1 As Integer
        Dim pos2 As Integer
        Dim pos3 As Integer
        For pos = 0 To IniData.Length - 1
            ' A "[" counts as a header only if a "]" follows it before the next CrLf, and the name
            ' between them is compared case-sensitively.
            pos1 = IniData.IndexOf(CATEGORYPREFIX, pos)
            If pos1 <> -1 Then
                pos2 = IniData.IndexOf(CATEGORYSUFFIX, pos1)
                If pos2 <> -1 Then
                    pos3 = IniData.IndexOf(LINESEPARATOR, pos1)
                    If pos3 <> -1 AndAlso pos2 < pos3 Then
                        Dim CategoryFound As String = IniData.Substring( _
                           pos1 + 1, pos2 - (pos1 + 1))
                        If CategoryFound.Equals(Category) Then
                            startCategoryIndex = pos1
                            ' The range ends at the next "[" after the "]", wherever it appears,
                            ' or at the end of the data when there is none.
                            endCategoryIndex = _
                               IniData.IndexOf(CATEGORYPREFIX, pos2)
                            If endCategoryIndex = -1 Then
                                endCategoryIndex = IniData.Length
                            End If
                            Return True
                        End If
                    End If
                End If
            End If
            If pos1 = -1 Then
                Exit For
            End If
            ' With Next adding one, the next search starts just past this "[".
            pos = pos1
        Next
        Return False
    End Function

    ' Localiza indices de miembro
    Private Function GetMemberIndex(ByVal Item As String, _
       ByVal startCategoryIndex As Integer, _
       ByVal endCategoryIndex As Integer, _
       ByRef startMemberIndex As Integer, _
       ByRef endMemberIndex As Integer) As Boolean
        ' Lines are walked from the category start, header included; each line ends one past its
        ' CrLf, and its key is the trimmed text before an "=" on that line. For "[A]" CrLf "x = 1"
        ' CrLf, the header line (0 to 5) has no "=" before 5, and the next line gives start 5, end
        ' 12, key "x".
        For startMemberIndex = startCategoryIndex To endCategoryIndex - 1
            endMemberIndex = IniData.IndexOf( _
               LINESEPARATOR, startMemberIndex)
            If endMemberIndex = -1 Then
                endMemberIndex = endCategoryIndex
            Else
                endMemberIndex += Len(LINESEPARATOR)
            End If
            Dim posEqual As Integer = _
            IniData.IndexOf("=", startMemberIndex)
            If posEqual <> -1 AndAlso posEqual < endMemberIndex Then
                Dim ItemFound As String = _
                   IniData.Substring(startMemberIndex, posEqual - startMemberIndex).Trim()
                If ItemFound.Equals(Item) Then
                    Return True
                End If
            End If
            If endMemberIndex = -1 Then
                Exit For
            End If
            ' With Next adding one, the next pass starts at endMemberIndex, the first character of
            ' the following line.
            startMemberIndex = endMemberIndex - 1
        Next
        ' On a miss, the start index is left at the category end, which SetValue uses as the place
        ' to insert a new member.
        startMemberIndex = endCategoryIndex
        Return False
    End Function

    ' Encuentra valores de miembros de una categoria
    Private Function GetItemValue(ByVal startMemberIndex As Integer, _
       ByVal endMemberIndex As Integer, ByRef ItemFound As Object) As Boolean
        ' The search for "=" is limited to the member's own line.
        Dim posEqual As Integer = _
           IniData.IndexOf("=", startMemberIndex, endMemberIndex - startMemberIndex)
        If posEqual <> -1 Then
            Try
                ' The type of the value passed in picks the parser, so a caller must preset Value,
                ' such as 0, False or ""; Nothing or any other type returns False. The parsed text
                ' runs to the end of the line, CrLf included, which the number and Boolean parsers
                ' accept as surrounding white space.
                If TypeOf (ItemFound) Is Boolean Then
                    ItemFound = Boolean.Parse(IniData.Substring( _
                    posEqual + 1, endMemberIndex - (posEqual + 1)))
                    Return True
                ElseIf TypeOf (ItemFound) Is Integer Then
                    ItemFound = Integer.Parse(IniData.Substring( _
                    posEqual + 1, endMemberIndex - (posEqual + 1)))
                    Return True
                ElseIf TypeOf (ItemFound) Is Decimal Then
                    ItemFound = Decimal.Parse(IniData.Substring( _
                    posEqual + 1, endMemberIndex - (posEqual + 1)))
                    Return True
                ElseIf TypeOf (ItemFound) Is Single Then
                    ItemFound = Single.Parse(IniData.Substring( _
                    posEqual + 1, endMemberIndex - (posEqual + 1)))
                    Return True
                ElseIf TypeOf (ItemFound) Is String Then
                    ItemFound = IniData.Substring( _
                    posEqual + 1, endMemberIndex - (posEqual + 1)).Trim
                    Return True
                End If
            Catch ex As Exception
            End Try
        End If
        Return False
    End Function

    ' Reemplaza items
    Private Sub ReplaceMember(ByVal Member As String, _
       ByVal startMemberIndex As Integer, _
       ByVal endMemberIndex As Integer, _
       ByVal Value As Object)
        Dim DataBefore As String = IniData.Substring(0, startMemberIndex)
        Dim DataAfter As String = IniData.Substring(endMemberIndex)
        ' The old line is removed with its CrLf and the new one is inserted at the same offset, so
        ' the member keeps its place in the category.
        IniData = DataBefore + DataAfter
        NewMember(Member, startMemberIndex, Value)
    End Sub

    Public Function GetValue(ByVal Category As String, ByVal Member As String, ByRef Value As Object) As Boolean
        Dim startMemberIndex, endMemberIndex, startCategoryIndex, endCategoryIndex As Integer
        ' AndAlso stops at the first failing step, so Value is written only when category, member
        ' and parse all succeed.
        If GetCategoryIndex(Category, startCategoryIndex, endCategoryIndex) AndAlso GetMemberIndex(Member, startCategoryIndex, endCategoryIndex, startMemberIndex, endMemberIndex) AndAlso GetItemValue(startMemberIndex, endMemberIndex, Value) Then
            Return True
        End If
        Return False
    End Function

    Public Sub SetValue(ByVal Category As String, ByVal Member As String, ByVal Value As Object)
        Dim startMemberIndex, endMemberIndex, startCategoryIndex, endCategoryIndex As Integer
        If GetCategoryIndex(Category, startCategoryIndex, endCategoryIndex) Then
            If GetMemberIndex(Member, startCategoryIndex, _
               endCategoryIndex, startMemberIndex, endMemberIndex) Then
                ReplaceMember(Member, startMemberIndex, _
                  endMemberIndex, Value)
            Else
                ' On a miss startMemberIndex holds the category end, so the member is added as the
                ' category's last line.
                NewMember(Member, startMemberIndex, Value)
            End If
        Else
            NewCategory(Category)
            ' The second call finds the header just appended and, as its range runs to the end of
            ' IniData, adds the member after it.
            SetValue(Category, Member, Value)
        End If
    End Sub

    Public Sub Save()
        Dim FileContent() As Byte
        Dim i As Integer
        Dim posLinea As Integer
        Dim LoadedIniString As New System.Text.StringBuilder
        ' Each CrLf-ended line is trimmed and kept only if non-empty, and a blank line goes before
        ' any line beginning with "[", so "  x = 1 " CrLf CrLf "[B]" CrLf becomes "x = 1" CrLf
        ' CrLf "[B]" CrLf. Text after the last CrLf is not copied, which is why the constructor
        ' adds a final CrLf when one is missing.
        Do
            posLinea = IniData.IndexOf(LINESEPARATOR, i)
            If posLinea <> -1 Then
                If IniData(i) = CATEGORYPREFIX Then
                    LoadedIniString.Append(LINESEPARATOR)
                End If
                Dim PartialInfo As String = _
                   IniData.Substring(i, posLinea - i).Trim()
                If PartialInfo.Length > 0 Then
                    LoadedIniString.Append(PartialInfo + LINESEPARATOR)
                End If
                i = posLinea + Len(LINESEPARATOR)
            Else
                Exit Do
            End If
        Loop While i < IniData.Length - 1
        ' From here IniData holds the normalized text, so later lookups work on the same text that
        ' is written.
        IniData = LoadedIniString.ToString()
        ReDim FileContent(IniData.Length - 1)
        For i = 0 To FileContent.Length - 1
            ' Asc turns each character back into a single byte, the reverse of Chr in the
            ' constructor.
            FileContent(i) = Asc(IniData.Chars(i))
        Next
        System.IO.File.Delete(IniFile)
        FileStream = System.IO.File.Open(IniFile, IO.FileMode.Create)
        FileStream.Write(FileContent, 0, FileContent.Length)
        FileStream.Close()
    End Sub
End Class
