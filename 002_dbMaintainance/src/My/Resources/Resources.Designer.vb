Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  Μια κλάση πόρων, αυστηρά τυποποιημένη για την αναζήτηση συμβολοσειρών με δυνατότητα εντοπισμού, για να γίνει
    '''  αναζήτηση συμβολοσειρών με δυνατότητα εντοπισμού κλπ.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Επιστρέφει το αποθηκευμένο ResourceManager που χρησιμοποιείται από αυτήν την κλάση.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("dbMaintainance.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Αντικαθιστά την ιδιότητα του τρέχοντος νήματος CurrentUICulture για όλες
        '''  τις αναθέσεις πόρων με χρήση αυτής της κλάσης πόρων, αυστηρού τύπου.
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
        '''  Αναζητά έναν πόρο εντοπισμού που αναλύεται ως System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AutoFillStudents() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AutoFillStudents", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Αναζητά έναν πόρο εντοπισμού που αναλύεται ως System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Clock() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Clock", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Αναζητά έναν πόρο εντοπισμού που αναλύεται ως System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property CreateEditSQLTable() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CreateEditSQLTable", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Αναζητά έναν πόρο εντοπισμού που αναλύεται ως System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property database_check() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("database_check", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Αναζητά έναν πόρο εντοπισμού που αναλύεται ως System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Excel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Excel", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Αναζητά έναν πόρο εντοπισμού που αναλύεται ως System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property eye() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eye", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Αναζητά έναν πόρο εντοπισμού που αναλύεται ως System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property hourglass_recycle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hourglass_recycle", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Αναζητά έναν πόρο εντοπισμού που αναλύεται ως System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MoveStudents() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MoveStudents", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Αναζητά έναν πόρο εντοπισμού που αναλύεται ως System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property refresh() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("refresh", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Αναζητά έναν πόρο εντοπισμού που αναλύεται ως System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property returnhours() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("returnhours", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Αναζητά έναν πόρο εντοπισμού που αναλύεται ως System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property save() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("save", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Αναζητά έναν πόρο εντοπισμού που αναλύεται ως System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SpecialQueries() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SpecialQueries", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Αναζητά έναν πόρο εντοπισμού που αναλύεται ως System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property timemachine() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("timemachine", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Αναζητά έναν πόρο εντοπισμού που αναλύεται ως System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property view() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("view", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
