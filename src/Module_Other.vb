' Sorts the rows of a ListView by one column, and keeps a few per-user view settings in the
' registry. SortListView sets up one retained clsListViewItemSorter: it picks the column, uses
' DetectColumnType to guess whether the column holds numbers, dates or text, then sets or flips
' the direction and hands the sorter to the ListView, which calls Compare for each pair of rows.
' The direction is stored in a Shared field, so every sorter instance reads and writes the same
' value. The module properties read and write values under one HKEY_CURRENT_USER path built in
' STRegLocation.
Imports System.Runtime.InteropServices
Imports System.Drawing.Text
Imports Microsoft.Win32
Module Module_Other

    ''' <summary>
    ''' The path is built from the company name and from the first two hyphen-separated parts of the
    ''' product name, each trimmed. For example, company "C" and product "P - Q" give
    ''' "Software\C\P\Q". The product name must contain a hyphen, otherwise Split yields one element
    ''' and the index (1) throws.
    ''' </summary>
    Private STRegLocation As String = "Software\" & Trim(My.Application.Info.CompanyName) & "\" & Trim(My.Application.Info.ProductName.ToString.Split("-"c)(0)) & "\" & Trim(My.Application.Info.ProductName.ToString.Split("-"c)(1))
    Public Class clsListViewItemSorter
        Implements System.Collections.IComparer

        Private Const m_sClassName As String = "clsListViewItemSorter"

        ''' <summary>
        ''' While this is negative, Compare returns 0 for every pair, so sorting leaves the rows as
        ''' they are.
        ''' </summary>
        Protected m_nColumn As Integer = -1
        Protected m_nColumnType As enuListViewColumnType = enuListViewColumnType.[Text]

        ''' <summary>
        ''' Text ignores case and Binary respects it. This setting is used both by the whole-string
        ''' compare and by StringCompare.
        ''' </summary>
        Protected m_nCompareMethod As CompareMethod = CompareMethod.Text

        ''' <summary>
        ''' True sends text columns through the character-by-character StringCompare. False uses one
        ''' String.Compare over the whole strings.
        ''' </summary>
        Protected m_bCompareFromLeftToDiff As Boolean = True

        ''' <summary>
        ''' This culture governs number and date parsing in DetectColumnType and Compare, and also
        ''' the string comparisons.
        ''' </summary>
        Protected m_oCulture As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture

        ''' <summary>
        ''' -1 means ascending, +1 descending and 0 none. Compare multiplies the natural result by
        ''' -1 times this value, so -1 keeps the natural order and +1 reverses it. Because the field
        ''' is Shared, all instances share one direction. Starting at 1 makes the first
        ''' InvertSortOrder call give Ascending.
        ''' </summary>
        Protected Shared m_nSortOrder As Integer = 1


        Public Enum enuListViewColumnType
            [Text] = 1
            [Numeric] = 2
            [Date] = 3
        End Enum

        Public Enum enuCompareResult
            FirstIsSmallerThanSecond = -1
            FirstIsEqualToSecond = 0
            FirstIsBiggerThanSecond = 1
        End Enum
        ''' <summary>
        ''' Written only at the end of SortListView, so it reflects the direction of the most recent
        ''' sort.
        ''' </summary>
        Public Shared GetLastSortOrder As SortOrder


        Public Sub New()
        End Sub

        Public Overridable Property Column() As Integer
            Get
                Column = m_nColumn
            End Get
            Set(ByVal nValue As Integer)
                m_nColumn = nValue
            End Set
        End Property

        Public Overridable Property ColumnType() As enuListViewColumnType
            Get
                Return m_nColumnType
            End Get
            Set(ByVal nValue As enuListViewColumnType)
                m_nColumnType = nValue
            End Set
        End Property

        Public Overridable Property CompareMethod() As CompareMethod
            Get
                Return m_nCompareMethod
            End Get
            Set(ByVal nValue As CompareMethod)
                m_nCompareMethod = nValue
            End Set
        End Property

        Public Overridable Property CompareFromLeftToDiff() As Boolean
            Get
                Return m_bCompareFromLeftToDiff
            End Get
            Set(ByVal bValue As Boolean)
                m_bCompareFromLeftToDiff = bValue
            End Set
        End Property

        ''' <summary>
        ''' Setting None matches no Case, so the stored direction stays as it was.
        ''' </summary>
        Public Property SortOrder() As SortOrder
            Get
                Select Case m_nSortOrder
                    Case -1
                        Return System.Windows.Forms.SortOrder.Ascending
                    Case +1
                        Return System.Windows.Forms.SortOrder.Descending
                    Case Else
                        Return System.Windows.Forms.SortOrder.None
                End Select
            End Get
            Set(ByVal AscDscSortOrder As SortOrder)
                Select Case AscDscSortOrder
                    Case SortOrder.Ascending
                        m_nSortOrder = -1

                    Case SortOrder.Descending
                        m_nSortOrder = +1

                End Select
            End Set
        End Property

        Public Overridable Property CultureInfoName() As String
            Get
                Return m_oCulture.Name
            End Get
            Set(ByVal nValue As String)
                ' LCase is used only to match the aliases. Other names reach CreateSpecificCulture
                ' unchanged, and that method throws for a name it does not know; nothing here
                ' catches it.
                Select Case LCase(nValue)
                    Case ""
                        m_oCulture = System.Globalization.CultureInfo.CurrentCulture
                    Case "iv", "inv", "invariant", "culture-insensitive", "culture insensitive", "cultureinsensitive"
                        m_oCulture = System.Globalization.CultureInfo.InvariantCulture

                    Case Else
                        m_oCulture = System.Globalization.CultureInfo.CreateSpecificCulture(nValue)

                End Select
            End Set
        End Property


        ''' <summary>
        ''' This toggles the direction: 0 and 1 become -1 (Ascending), and -1 becomes 1
        ''' (Descending). Any other value is left unchanged but still reports Ascending.
        ''' </summary>
        Public Overridable Function InvertSortOrder() As SortOrder
            Select Case m_nSortOrder
                Case 0
                    m_nSortOrder = -1
                    Return SortOrder.Ascending
                Case -1
                    m_nSortOrder = +1
                    Return SortOrder.Descending
                Case 1
                    m_nSortOrder = -1
                    Return SortOrder.Ascending
                Case Else
                    Return SortOrder.Ascending
            End Select
        End Function


        ''' <summary>
        ''' The first non-empty cell decides the candidate type, trying a number first and then a
        ''' date. Every later non-empty cell must parse as that same type, or the result is Text at
        ''' once. For example, "3", "", "4.5" gives Numeric, "3", "abc" gives Text, and a column of
        ''' only empty cells gives Text.
        ''' </summary>
        Public Overridable Function DetectColumnType(ByRef oListView As ListView, ByVal nColumn As Integer) As enuListViewColumnType
            If (oListView Is Nothing) Then Return enuListViewColumnType.[Text]
            If (nColumn < 0) Then Return enuListViewColumnType.[Text]

            Dim dtDummy As Date
            Dim dDummy As Double
            Dim iDateCounter As Integer
            Dim iNumericCounter As Integer

            Try
                ' The Finally block restores the default cursor on every exit, including the early
                ' Returns inside the loop.
                oListView.Cursor = Cursors.WaitCursor

                For Each oItem As ListViewItem In oListView.Items
                    ' Rows that have fewer subitems than the column index are skipped, just like
                    ' empty cells.
                    If (nColumn < oItem.SubItems.Count) Then
                        With oItem.SubItems(nColumn)
                            If (Len(.Text) > 0) Then ' ignore empty strings
                                If (iNumericCounter > 0) Then ' if there is at least on numeric element then do not detect date. Numeric has a higher precendence

                                    Try
                                        ' This line will rise an exception if convertions fails: ----
                                        dDummy = Double.Parse(.Text, m_oCulture.NumberFormat)
                                        ' -----------------------------------------------------------

                                    Catch ' conversion failed:
                                        Return enuListViewColumnType.[Text]
                                    End Try

                                ElseIf (iDateCounter > 0) Then ' if there was at least one date fomat and no number then it does not matter if the data contais also date information because date has lower precendence

                                    Try
                                        ' This line will rise an exception if convertions fails: ----
                                        dtDummy = Date.Parse(.Text, m_oCulture.DateTimeFormat)
                                        ' -----------------------------------------------------------

                                    Catch ' conversion failed:
                                        Return enuListViewColumnType.[Text]
                                    End Try

                                Else ' both iNumericCounter and iDateCounter are 0

                                    Try
                                        ' This line will rise an exception if convertions fails: ----
                                        dDummy = Double.Parse(.Text, m_oCulture.NumberFormat)
                                        ' -----------------------------------------------------------
                                        iNumericCounter += 1
                                    Catch

                                        Try

                                            ' This line will rise an exception if convertions fails: ----
                                            dtDummy = Date.Parse(.Text, m_oCulture.DateTimeFormat)
                                            ' -----------------------------------------------------------
                                            iDateCounter += 1
                                        Catch ' conversion failed:
                                            Return enuListViewColumnType.[Text]
                                        End Try
                                    End Try
                                End If
                            End If
                        End With
                    End If
                Next
            Finally
                oListView.Cursor = Cursors.Default
            End Try

            ' At most one counter can be non-zero here. The first non-empty cell raises exactly
            ' one of them, and any later mismatch has already returned Text.
            If (iDateCounter > 0) Then
                Return enuListViewColumnType.[Date]
            ElseIf (iNumericCounter > 0) Then
                Return enuListViewColumnType.[Numeric]
            Else
                Return enuListViewColumnType.[Text]
            End If
        End Function

        ''' <summary>
        ''' This overload always compares under CurrentCulture rather than the instance's
        ''' m_oCulture.
        ''' </summary>
        Protected Overridable Function StringCompare(ByVal sTxt1 As String, ByVal sTxt2 As String, Optional ByVal Compare As CompareMethod = CompareMethod.Text) As enuCompareResult

            Return StringCompare(sTxt1, sTxt2, System.Globalization.CultureInfo.CurrentCulture, Compare)

        End Function
        Protected Overridable Function StringCompare(ByVal sTxt1 As String, ByVal sTxt2 As String, ByVal oCulture As System.Globalization.CultureInfo, Optional ByVal Compare As CompareMethod = CompareMethod.Text) As enuCompareResult

            Dim nDiff As Integer
            Dim sChar1 As String
            Dim sChar2 As String
            Dim iPos As Integer
            ' Case sensitivity comes from the instance's CompareMethod property. The Compare
            ' parameter is not read in this body.
            Dim bIgnoreCase As Boolean = (m_nCompareMethod = CompareMethod.Text)

            For iPos = 1 To Len(sTxt1)
                sChar1 = Mid(sTxt1, iPos, 1)
                ' Past the end of sTxt2, Mid returns "". So for "abc" against "ab", position 3
                ' compares "c" with "", and the non-zero result makes the first string bigger.
                sChar2 = Mid(sTxt2, iPos, 1)

                nDiff = String.Compare(sChar1, sChar2, bIgnoreCase, oCulture)

                If (nDiff <> 0) Then
                    ' Each character is compared on its own, so "a10" against "a9" is decided by
                    ' "1" against "9" and comes out smaller.
                    Return CType(nDiff, enuCompareResult)
                End If

            Next
            ' After the loop, iPos is Len(sTxt1)+1. Anything left in sTxt2 means sTxt1 is a
            ' prefix of it. For example, "ab" against "abc" leaves "c", so the first is smaller.
            If (Len(Mid(sTxt2, iPos)) > 0) Then
                Return enuCompareResult.FirstIsSmallerThanSecond
            Else
                Return enuCompareResult.FirstIsEqualToSecond
            End If
        End Function


        ''' <summary>
        ''' Returns an Integer whose sign gives the order that the ListView applies. Pairs that
        ''' cannot be compared (wrong object type, no column, unparsable values or an unknown type)
        ''' return 0, which leaves them in no fixed order relative to each other.
        ''' </summary>
        Public Function Compare(ByVal o1 As Object, ByVal o2 As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim sItem1 As String = ""
            Dim sItem2 As String = ""

            Dim oItem1 As ListViewItem
            Dim oItem2 As ListViewItem

            Try
                oItem1 = CType(o1, ListViewItem)
                oItem2 = CType(o2, ListViewItem)
            Catch ex As Exception
                ' Returning Nothing from an Integer function yields 0.
                Return Nothing
            End Try

            If (m_nColumn < 0) Then
                Compare = 0
                Exit Function
            End If

            ' A row lacking the column is treated as having an empty cell.
            If (m_nColumn < oItem1.SubItems.Count) Then
                sItem1 = oItem1.SubItems(m_nColumn).Text
            End If

            If (m_nColumn < oItem2.SubItems.Count) Then
                sItem2 = oItem2.SubItems(m_nColumn).Text
            End If

            ' An empty cell always counts as the smallest value. For "" against "x", ascending
            ' (-1) gives -1, so empty cells come first; descending gives +1, so they come last.
            If (Len(sItem1) = 0) Then
                If (Len(sItem2) = 0) Then
                    Compare = 0
                Else
                    Compare = m_nSortOrder ' ==  1 * m_nSortOrder
                End If
                Exit Function
            ElseIf (Len(sItem2) = 0) Then
                Compare = -m_nSortOrder ' == -1 * m_nSortOrder
                Exit Function
            End If

            Select Case m_nColumnType
                Case enuListViewColumnType.[Text]

                    If (m_bCompareFromLeftToDiff) Then
                        ' For ascending, -1 * -1 = 1 keeps StringCompare's sign; for descending
                        ' the sign flips.
                        Compare = -1 * m_nSortOrder * StringCompare(sItem1, sItem2, m_oCulture, m_nCompareMethod)
                    Else
                        Compare = -1 * m_nSortOrder * String.Compare(sItem1, sItem2, (m_nCompareMethod = CompareMethod.Text), m_oCulture)
                    End If
                Case enuListViewColumnType.[Numeric]
                    Dim dItem1 As Double
                    Dim dItem2 As Double

                    Try
                        'This line may rise an exception if convertions fails: ---------------------------------
                        dItem1 = Double.Parse(sItem1, m_oCulture.NumberFormat)
                        'This line may rise an exception if convertions fails: ---------------------------------
                    Catch
                        ' A value that fails to parse makes the pair compare as equal, not as
                        ' text.
                        Compare = 0
                        Exit Function
                    End Try

                    Try
                        'This line may rise an exception if convertions fails: ---------------------------------
                        dItem2 = Double.Parse(sItem2, m_oCulture.NumberFormat)
                        'This line may rise an exception if convertions fails: ---------------------------------
                    Catch
                        Compare = 0
                        Exit Function
                    End Try

                    ' For example, ascending with 2 against 5 sets Compare to -1, so 2 comes
                    ' first; descending gives +1, so 5 comes first.
                    If (dItem1 < dItem2) Then Compare = m_nSortOrder : Exit Function
                    If (dItem1 > dItem2) Then Compare = -1 * m_nSortOrder : Exit Function
                    Compare = 0
                Case enuListViewColumnType.Date
                    Dim dtItem1 As Date
                    Dim dtItem2 As Date

                    Try

                        'This line may rise an exception if convertions fails: ------------------------------------------------------
                        dtItem1 = Date.Parse(sItem1, m_oCulture.DateTimeFormat)
                        'This line may rise an exception if convertions fails: ------------------------------------------------------

                    Catch
                        Compare = 0
                        Exit Function
                    End Try

                    Try
                        'This line may rise an exception if convertions fails: ------------------------------------------------------
                        dtItem2 = Date.Parse(sItem2, m_oCulture.DateTimeFormat)
                        'This line may rise an exception if convertions fails: ------------------------------------------------------

                    Catch
                        Compare = 0
                        Exit Function
                    End Try

                    ' This uses the same sign rule as the text branch: Date.Compare's result is
                    ' multiplied by -1 * m_nSortOrder.
                    Compare = -1 * m_nSortOrder * Date.Compare(dtItem1, dtItem2)
                Case Else
                    Compare = 0
            End Select

        End Function

        ''' <summary>
        ''' When the order is None, each call flips the direction, so repeated calls on the same
        ''' column alternate between ascending and descending. The column type is detected again on
        ''' every call.
        ''' </summary>
        Public Shared Sub SortListView(ByVal listViewName As ListView, ByVal IndexColumn As Integer, Optional ByVal AscDscSortOrder As SortOrder = SortOrder.None)
            ' Being Static, one sorter instance survives across all calls, whichever ListView is
            ' passed.
            Static listViewItemSorter As clsListViewItemSorter
            If listViewItemSorter Is Nothing Then
                listViewItemSorter = New clsListViewItemSorter()
                ' On the first call the ListView's sorter is cleared, so the check further down
                ' assigns the new instance.
                listViewName.ListViewItemSorter = Nothing
            End If

            ' These settings are reapplied on every call: invariant culture, case-sensitive
            ' whole-string comparison for text, and a freshly detected type.
            listViewItemSorter.CultureInfoName = "iv"
            listViewItemSorter.Column = IndexColumn
            listViewItemSorter.ColumnType = listViewItemSorter.DetectColumnType(listViewName, IndexColumn)
            listViewItemSorter.CompareMethod = CompareMethod.Binary
            listViewItemSorter.CompareFromLeftToDiff = False

            If AscDscSortOrder = SortOrder.None Then
                listViewItemSorter.InvertSortOrder()
            Else
                listViewItemSorter.SortOrder = AscDscSortOrder
            End If
            ' Assigning ListViewItemSorter makes a WinForms ListView sort at once. When a sorter
            ' is already present, Sort() is called to re-sort with it.
            If listViewName.ListViewItemSorter Is Nothing Then
                listViewName.ListViewItemSorter = listViewItemSorter
            Else
                listViewName.Sort()

            End If

            GetLastSortOrder = listViewItemSorter.SortOrder

        End Sub

    End Class
    Public Enum ViewMode
        LargeIcon
        List
        Details
    End Enum
    Public Property ListViewMode() As ViewMode
        Get
            Dim ModeName As String = ""
            ' If the key is missing, OpenSubKey returns Nothing and GetValue throws. The exception
            ' is swallowed and ModeName stays "", which maps to LargeIcon.
            Try : Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(STRegLocation) : ModeName = CStr(key.GetValue("ListViewMode", "")) : End Using : Catch ex As Exception : End Try

            Select Case ModeName
                Case "Details"
                    Return ViewMode.Details
                Case "List"
                    Return ViewMode.List
                Case Else
                    Return ViewMode.LargeIcon

            End Select
        End Get
        Set(ByVal value As ViewMode)
            ' CreateSubKey opens the key or creates it. The enum's name, such as "Details", is
            ' stored, which is the text the getter matches on.
            Try : Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(STRegLocation) : key.SetValue("ListViewMode", value.ToString) : End Using : Catch ex As Exception : End Try
        End Set
    End Property

    Public Property SortColumnID() As Integer
        Get
            Return W8MPCL.MyClsREG_DWORD.GetRegValue(Registry.CurrentUser, STRegLocation, "SortColumnID", 0)
        End Get
        Set(ByVal value As Integer)
            W8MPCL.MyClsREG_DWORD.SetRegValue(Registry.CurrentUser, STRegLocation, "SortColumnID", value, -2)
        End Set
    End Property

    Public Property LastSortOrder() As System.Windows.Forms.SortOrder
        Get
            ' The stored integer is cast straight to the WinForms SortOrder enum, where None is 0,
            ' Ascending is 1 and Descending is 2.
            Return CType(W8MPCL.MyClsREG_DWORD.GetRegValue(Registry.CurrentUser, STRegLocation, "LastSortOrder", 0), System.Windows.Forms.SortOrder)
        End Get
        Set(ByVal value As System.Windows.Forms.SortOrder)
            W8MPCL.MyClsREG_DWORD.SetRegValue(Registry.CurrentUser, STRegLocation, "LastSortOrder", CInt(value), -2)
        End Set
    End Property

    Public Property HideMicrosoftApps() As Boolean
        Get
            Return W8MPCL.MyClsBlnREG_DWORD.RegIsSeted(Registry.CurrentUser, STRegLocation, "HideMicrosoftApps")
        End Get
        Set(ByVal value As Boolean)
            W8MPCL.MyClsBlnREG_DWORD.SetRegValue(Registry.CurrentUser, STRegLocation, "HideMicrosoftApps", value)
        End Set
    End Property

    Property BackgroundColor() As Color
        Get
            ' ReturnValue is never assigned, so a reading of -2 returns the default Color
            ' structure, which equals Color.Empty.
            Dim Num As Integer = W8MPCL.MyClsREG_DWORD.GetRegValue(Registry.CurrentUser, STRegLocation, "BackgroundColor", -2)
            Dim ReturnValue As System.Drawing.Color
            If Num = -2 Then Return ReturnValue
            ' FromArgb unpacks the 32-bit value that the setter packed with ToArgb. For example,
            ' opaque red is stored as -65536 and reads back with the same components.
            Return System.Drawing.Color.FromArgb(Num)
        End Get
        Set(ByVal value As System.Drawing.Color)
            W8MPCL.MyClsREG_DWORD.SetRegValue(Registry.CurrentUser, STRegLocation, "BackgroundColor", value.ToArgb, -2)
        End Set
    End Property
End Module
