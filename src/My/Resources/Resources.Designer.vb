Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Sudoku.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property BarCodeHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BarCodeHS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Book_openHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Book_openHS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property CopyHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CopyHS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property DeleteHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DeleteHS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Edit_RedoHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Edit_RedoHS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Edit_UndoHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Edit_UndoHS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrAlmost_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrAlmost_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrAlmost_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrAlmost_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrAlmost_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrAlmost_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrAlmost_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrAlmost_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrAlmost_5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrAlmost_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrAlmost_6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrAlmost_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrAlmost_7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrAlmost_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrAlmost_8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrAlmost_8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrAlmost_9() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrAlmost_9", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrDone_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrDone_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrDone_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrDone_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrDone_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrDone_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrDone_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrDone_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrDone_5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrDone_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrDone_6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrDone_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrDone_7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrDone_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrDone_8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrDone_8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrDone_9() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrDone_9", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrNormal_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrNormal_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrNormal_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrNormal_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrNormal_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrNormal_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrNormal_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrNormal_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrNormal_5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrNormal_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrNormal_6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrNormal_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrNormal_7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrNormal_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrNormal_8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrNormal_8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrNormal_9() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrNormal_9", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrPairs() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrPairs", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelAlmost_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelAlmost_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelAlmost_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelAlmost_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelAlmost_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelAlmost_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelAlmost_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelAlmost_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelAlmost_5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelAlmost_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelAlmost_6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelAlmost_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelAlmost_7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelAlmost_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelAlmost_8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelAlmost_8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelAlmost_9() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelAlmost_9", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelDone_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelDone_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelDone_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelDone_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelDone_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelDone_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelDone_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelDone_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelDone_5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelDone_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelDone_6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelDone_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelDone_7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelDone_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelDone_8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelDone_8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelDone_9() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelDone_9", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelect_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelect_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelect_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelect_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelect_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelect_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelect_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelect_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelect_5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelect_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelect_6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelect_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelect_7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelect_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelect_8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelect_8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelect_9() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelect_9", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ftrSelectPairs() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftrSelectPairs", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Help() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Help", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Help1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Help1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Help2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Help2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property InfoMaxAttempts() As String
            Get
                Return ResourceManager.GetString("InfoMaxAttempts", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InfoSPW() As String
            Get
                Return ResourceManager.GetString("InfoSPW", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NewDocumentHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NewDocumentHS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property NextPuzzle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NextPuzzle", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property openHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("openHS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property parchment() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("parchment", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PasteHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PasteHS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PreviousPuzzle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PreviousPuzzle", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PrintHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PrintHS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PrintPreviewHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PrintPreviewHS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PropertiesHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PropertiesHS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property RefreshDocViewHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RefreshDocViewHS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property RestartHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RestartHS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property saveHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("saveHS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property VagueHint() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VagueHint", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Web() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Web", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property window() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("window", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
