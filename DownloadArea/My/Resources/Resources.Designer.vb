Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DownloadArea.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _And() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("And", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _exit() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("exit", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _next() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("next", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _Or() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("Or", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ApplicantPerYear() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("ApplicantPerYear", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Arrow_Down() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("Arrow-Down", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Arrow_Down_F() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("Arrow-Down_F", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Arrow_Left() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("Arrow-Left", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Arrow_Right() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("Arrow-Right", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Arrow_Up() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("Arrow-Up", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Arrow_Up_F() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("Arrow-Up_F", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ArrowDown() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("ArrowDown", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ArrowUp() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("ArrowUp", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AssignFolder() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("AssignFolder", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property back() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("back", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bg_citations1() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("bg_citations1", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property blue() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("blue", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property CcPerYear() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("CcPerYear", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property check() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("check", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Checked() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("Checked", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property citations() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("citations", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property clearlist() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("clearlist", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property close_inactive() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("close_inactive", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property compare() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("compare", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property copy() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("copy", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property crown__pencil() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("crown__pencil", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property CSV_File() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("CSV_File", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property delete() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("delete", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property diagram4() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("diagram4", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property disk() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("disk", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property door_open_in() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("door-open-in", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property down() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("down", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property download() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("download", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dragdrop() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("dragdrop", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property E_Mail_16() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("E-Mail_16", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Edit_16() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("Edit_16", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EmptyPicture() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("EmptyPicture", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EmptyStatus() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("EmptyStatus", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EvaluationPie() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("EvaluationPie", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Excel_Export() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("Excel_Export", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FamsPerSeg() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("FamsPerSeg", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FamsPerSegPerYear() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("FamsPerSegPerYear", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property File_20() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("File_20", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property File_Export() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("File_Export", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property File_Light_20() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("File_Light_20", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property folder_horizontal_open() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("folder_horizontal_open", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property forward() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("forward", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Head() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("Head", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property history() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("history", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property HL() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("HL", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Inav_File_Close() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("Inav_File_Close", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Inav_File_Open() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("Inav_File_Open", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property listView() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("listView", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property LogOFF() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("LogOFF", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property loupe() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("loupe", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property loupe_2() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("loupe_2", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property magnifier() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("magnifier", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property magnifier__pencil() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("magnifier__pencil", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NoPicture() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("NoPicture", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Not_1() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("Not 1", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Not_2() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("Not 2", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Open() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("Open", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Open1() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("Open1", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property openSearch() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("openSearch", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Options() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("Options", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property patentView() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("patentView", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property patNo() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("patNo", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PatPerYear() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("PatPerYear", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PDF_20() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("PDF_20", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PieChart() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("PieChart", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property publicSegments() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("publicSegments", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RS_Dead_20() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("RS_Dead_20", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RS_Granted_20() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("RS_Granted_20", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RS_NotSpec_20() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("RS_NotSpec_20", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RS_Published_20() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("RS_Published_20", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RS_Utility_20() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("RS_Utility_20", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RsPie() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("RsPie", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property set_2() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("set_2", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property set_3() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("set_3", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property setToTop() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("setToTop", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SimpleFolder() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("SimpleFolder", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SipStar_ORG() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("SipStar_ORG", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property sort() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("sort", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property startPage() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("startPage", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ThumbGreen_20() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("ThumbGreen_20", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ThumbGrey_20() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("ThumbGrey_20", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ThumbRed_20() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("ThumbRed_20", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property TippImage_Question() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("TippImage_Question", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tree() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("tree", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Unchecked() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("Unchecked", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property up() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("up", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property WaitPicture() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("WaitPicture", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Word_Export() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("Word_Export", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property WordStat() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("WordStat", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ZoomLoupe() As System.Drawing.Bitmap
            Get
                Dim keyToCheck As Object = ResourceManager.GetObject("ZoomLoupe", resourceCulture)
                Return CType(keyToCheck, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
