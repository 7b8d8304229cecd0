Imports System.Drawing
Imports IxsaLix.Collections
Imports IxsaLix.Types
Imports Xunit

''' <summary>
''' The search object as ConditionMaker and the tree search walk it, then the helpers under it.
''' </summary>
Public Class TypesTests

    ''' <summary>
    ''' Only pos, op and xmlCond are set; every other member keeps its default, which is all these
    ''' tests compare.
    ''' </summary>
    Private Shared Function NewField(ByVal pos As Long, ByVal op As String, ByVal cond As String) As Search.Field
        Dim f As New Search.Field
        f.pos = pos : f.op = op : f.xmlCond = cond
        Return f
    End Function

    <Fact>
    Public Sub SearchFieldsComeSortedByPosAndNestThroughSubSearches()
        Dim sObj As New Search.Object
        ' Keys added as the callers do: Long pos keys, Integer keys, gaps in the positions.
        sObj.fields.Add(5L, NewField(5, "or", "<c5/>"))
        ' The Hashtable cast lets an Integer key 1 sit beside the Long key 5, and the sorted
        ' result is still ordered by each field's pos, so mixed key types do not change the order.
        CType(sObj.fields, Hashtable).Add(1, NewField(1, "", "<c1/>"))
        Dim subObj As New Search.Object
        subObj.ParentSearch = sObj
        subObj.fields.Add(1, NewField(1, "", "<s1/>"))
        Dim subFld As Search.Field = NewField(3, "and", "")
        subFld.isSubSearch = True : subFld.subSearchObj = subObj
        ' The sub-search field is keyed by its own pos, 3, which places it between the plain
        ' fields at 1 and 5 even though it is added last.
        sObj.fields.Add(subFld.pos, subFld)

        ' Insertion order was 5, 1, 3; sorting gives 1, 3, 5, so index 1 is the sub-search field
        ' and its nested object keeps the ParentSearch link set by hand above.
        Dim sorted() As Search.Field = sObj.fields.GetSortedList()
        Assert.Equal(New Long() {1, 3, 5}, sorted.Select(Function(f) f.pos).ToArray)
        Assert.Equal("<s1/>", sorted(1).subSearchObj.fields.GetSortedList()(0).xmlCond)
        Assert.Same(sObj, sorted(1).subSearchObj.ParentSearch)
        ' The same order through the cursor list the encoder and tree view use.
        Dim sl As New SortedList(sObj.fields.Values, "pos", SortedList.AttributeType.Auto)
        ' The cursor list sorts Values by the "pos" member with Auto type: First gives pos 1, then
        ' each Next steps to 3 (the sub-search) and then to 5.
        Assert.Equal("<c1/>", CType(sl.First, Search.Field).xmlCond)
        Assert.True(CType(sl.Next, Search.Field).isSubSearch)
        Assert.Equal("<c5/>", CType(sl.Next, Search.Field).xmlCond)
        ' A new search carries empty texts the server request appends as they are.
        Assert.Equal("", New Search.Object().citOptions)
        ' An empty fields collection yields a zero-length array rather than Nothing, so Length can
        ' be read directly.
        Assert.Equal(0, New Search.Object().fields.GetSortedList().Length)
    End Sub

    <Fact>
    Public Sub KeyAndIdAreOneValue()
        ' ConditionMaker reads a result set's id back through KeyType.Key.
        Dim u As New User(42, "jd")
        ' Both casts reach one stored number: 42 from the constructor reads back as Key, and
        ' writing Key = 7 then shows up as Id.
        Assert.Equal(42L, CType(u, KeyType).Key)
        CType(u, KeyType).Key = 7
        Assert.Equal(7L, CType(u, KeyNameType).Id)
    End Sub

    <Fact>
    Public Sub PlusServiceNeedsAnActiveUnexpiredService()
        Dim u As New User
        ' Both validity dates lie ten days ahead, so the first checks depend only on the active
        ' flags.
        u.SearchValid = Date.Today.AddDays(10) : u.LSValid = Date.Today.AddDays(10)
        Assert.False(u.IsPlusServiceActive)
        u.LSActive = True
        Assert.True(u.IsPlusServiceActive)
        ' With LSValid set to yesterday the active LS service no longer counts; turning on Search,
        ' still valid for ten days, makes the plus service active again, so either service is
        ' enough when it is active and in date.
        u.LSValid = Date.Today.AddDays(-1)
        Assert.False(u.IsPlusServiceActive)
        u.SearchActive = True
        Assert.True(u.IsPlusServiceActive)
    End Sub

    ''' <summary>
    ''' Position is a field and ZIndex a property, so the list is exercised through both ways of
    ''' reading a member.
    ''' </summary>
    Private Class Node
        Public Position As Long
        Public Property ZIndex As Integer
        Public Name As String
        Public Sub New(ByVal p As Long, ByVal z As Integer, ByVal n As String)
            Position = p : ZIndex = z : Name = n
        End Sub
    End Class

    <Fact>
    Public Sub SortedListWalksBothWaysAndStopsAtTheEnds()
        ' By Position the order is a(1), b1(2), b2(2), c(3), the two 2s keeping their list order;
        ' by ZIndex it is b2(0), c(1), b1(2), a(3).
        Dim items As New ArrayList From {New Node(3, 1, "c"), New Node(1, 3, "a"), New Node(2, 2, "b1"), New Node(2, 0, "b2")}
        ' Field "Position", Next before any move starts at the first item; equal keys keep order.
        Dim sl As New SortedList(items, "Position", SortedList.AttributeType.Integer)
        Dim names As New List(Of String)
        ' Next on a fresh list returns the first item, and Nothing after the last item ends the
        ' loop.
        Dim n As Node = sl.Next
        While n IsNot Nothing
            names.Add(n.Name) : n = sl.Next
        End While
        Assert.Equal({"a", "b1", "b2", "c"}, names)
        ' After Next has run past the end, Previous returns the last item, c.
        Assert.Equal("c", CType(sl.Previous, Node).Name)
        ' Last and Previous walk back until Nothing, and Next from there finds the first again.
        Assert.Equal("c", CType(sl.Last, Node).Name)
        Assert.Equal("b2", CType(sl.Previous, Node).Name)
        ' These two calls land on b1 and then a, so the following Previous falls off the front.
        sl.Previous() : sl.Previous()
        Assert.Null(sl.Previous)
        Assert.Equal("a", CType(sl.Next, Node).Name)
        ' A property, compared as it is.
        Dim byZ As New SortedList(items, "ZIndex", SortedList.AttributeType.prop)
        ' The prop type compares ZIndex as its Integer value: the lowest, 0, is b2 and the
        ' highest, 3, is a.
        Assert.Equal("b2", CType(byZ.First, Node).Name)
        Assert.Equal("a", CType(byZ.Last, Node).Name)
        ' An empty source gives Nothing from First instead of an error.
        Assert.Null(New SortedList(New ArrayList, "pos", SortedList.AttributeType.Auto).First)
    End Sub

    <Fact>
    Public Sub UniqueKeysDifferAndFitAnInteger()
        Dim keys As New HashSet(Of Long)
        For i As Integer = 1 To 5000
            Dim k As Long = IxsaLix.Tools.UniqueKey.CreateKey
            ' Although typed Long, each of the 5000 keys must fit the Integer range, and a False
            ' from HashSet.Add would mean a repeated key.
            Assert.InRange(k, CLng(Integer.MinValue), CLng(Integer.MaxValue))
            Assert.True(keys.Add(k))
        Next
    End Sub

    <Fact>
    Public Sub MultipleCallHandlerLetsTheLastCallOfABurstThrough()
        For Each handleFirst As Boolean In {False, True}
            Dim h As New IxsaLix.Threading.MultipleCallHandler(handleFirst)
            Dim results(3) As Boolean
            Dim threads As New List(Of System.Threading.Thread)
            For i As Integer = 0 To 3
                Dim idx As Integer = i
                ' The four threads start about 100 ms apart, at roughly 0, 100, 200 and 300 ms,
                ' each passing 500, so every call falls inside one burst: only the last returns
                ' True, and the first also does only when handleFirst is set.
                Dim t As New System.Threading.Thread(Sub() results(idx) = h.MayHandle(500))
                threads.Add(t) : t.Start()
                System.Threading.Thread.Sleep(100)
            Next
            threads.ForEach(Sub(t) t.Join())
            Assert.Equal({handleFirst, False, False, True}, results)
        Next
        ' IsAlive with Nothing returns False rather than throwing.
        Assert.False(IxsaLix.Threading.Thread.IsAlive(Nothing))
    End Sub

    <Fact>
    Public Sub ThumbnailsKeepTheAspectRatio()
        Dim wide As New Bitmap(800, 400), tall As New Bitmap(300, 600)
        ' 800x400 limited to 200 gives 200x100, keeping 2:1; 300x600 limited to 250 gives 125x250,
        ' the longer side taking the limit.
        Assert.Equal(New Size(200, 100), IxsaLix.Imaging.Graphics.CreateValidThumbnail(wide, 200).Size)
        Assert.Equal(New Size(125, 250), IxsaLix.Imaging.Graphics.CreateValidThumbnail(tall, 250).Size)
        ' Width 0 with height 80 lets the height set the scale: 600 to 80 is a factor of 2/15, and
        ' 300 times 2/15 is 40.
        Assert.Equal(New Size(40, 80), IxsaLix.Imaging.Graphics.CreateThumbnail(tall, 0, 80).Size)
        Assert.Equal(tall.Size, IxsaLix.Imaging.Graphics.CreateThumbnail(tall).Size)
    End Sub

    <Fact>
    Public Sub CloneAndResultSetListCopy()
        Dim f As Search.Field = NewField(1, "and", "<a/>")
        ' The clone is a separate object: changing op on it leaves the original's "and".
        Dim c As Search.Field = IxsaLix.Objects.Clone(f)
        c.op = "or"
        Assert.Equal("and", f.op)
        Dim source As New Hashtable From {{1L, "one"}}
        ' The list copies the source when built: after the source drops 1 and gains 2, the list
        ' still holds 1 until Init reloads it with just 2.
        Dim lst As New Special.ResultSetList(source)
        source.Remove(1L) : source.Add(2L, "two")
        Assert.True(lst.ContainsKey(1L))
        lst.Init()
        Assert.Equal({2L}, lst.Keys.Cast(Of Long).ToArray)
    End Sub

    Private Class FeedbackControl
        Inherits Control
        ''' <summary>
        ''' Exposes the protected OnGiveFeedback so the test can raise GiveFeedback without a real
        ''' drag.
        ''' </summary>
        Public Sub Feedback(ByVal e As GiveFeedbackEventArgs)
            OnGiveFeedback(e)
        End Sub
    End Class

    <Fact>
    Public Sub DragCursorFollowsTheControlsFeedback()
        Dim cur As New IxsaLix.Tools.Cursor
        Dim ctrl As New FeedbackControl
        Dim seen As Integer = 0
        AddHandler cur.GiveFeedback, Sub(s, e) seen += 1
        cur.SetDragCursor(ctrl, "Result Set")
        ' Setting the drag cursor twice on one control still raises cur's GiveFeedback once per
        ' feedback, as seen equal to 1 shows below.
        cur.SetDragCursor(ctrl, "Search")
        Dim e1 As New GiveFeedbackEventArgs(DragDropEffects.Copy, True)
        ctrl.Feedback(e1)
        Assert.Equal(1, seen)
        ' A Copy effect turns the default cursors off; a None effect leaves them on.
        Assert.False(e1.UseDefaultCursors)
        Dim e2 As New GiveFeedbackEventArgs(DragDropEffects.None, False)
        ctrl.Feedback(e2)
        Assert.True(e2.UseDefaultCursors)
        Assert.True(IxsaLix.Tools.Text.GetTextSize("Search area", ctrl.Font).Width > IxsaLix.Tools.Text.GetTextSize("Search", ctrl.Font).Width)
    End Sub

    <Fact>
    Public Sub ResourcesAndShellIconsLoad()
        ' Resources are looked up under the base name "IxsaLix.Resources" in the assembly that
        ' holds User.
        Dim rm As New Resources.ResourceManager("IxsaLix.Resources", GetType(User).Assembly)
        Assert.Equal(New Size(13, 13), CType(rm.GetObject("Close_13"), Bitmap).Size)
        Assert.NotNull(rm.GetObject("ArrowLeft"))
        Dim info As New IxsaLix.WindowsAPI.Structs.SHFILEINFO
        Dim flags = IxsaLix.WindowsAPI.Constants.FileInformationFlags.SHGFI_ICON Or IxsaLix.WindowsAPI.Constants.FileInformationFlags.SHGFI_SMALLICON
        Dim file As String = GetType(User).Assembly.Location
        ' SHGetFileInfo returns non-zero on success and fills hIcon; SHGFI_SMALLICON asks for the
        ' small shell icon, 16 pixels wide.
        Assert.NotEqual(IntPtr.Zero, IxsaLix.WindowsAPI.Shell32.SHGetFileInfo(file, IxsaLix.WindowsAPI.Constants.FileAttributes.FILE_ATTRIBUTE_NORMAL, info, 8, flags))
        Assert.Equal(16, Icon.FromHandle(info.hIcon).Width)
        ' Without SHGFI_USEFILEATTRIBUTES among the flags the path must exist, so the missing
        ' ".none" file makes the call return zero.
        Assert.Equal(IntPtr.Zero, IxsaLix.WindowsAPI.Shell32.SHGetFileInfo(file & ".none", IxsaLix.WindowsAPI.Constants.FileAttributes.FILE_ATTRIBUTE_NORMAL, info, 8, flags))
    End Sub

End Class
