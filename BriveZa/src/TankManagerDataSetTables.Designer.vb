Option Strict Off
Option Explicit On

Partial Public Class TankManagerDataSet

    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    Partial Public Class ClientsDataTable
        Inherits Global.System.Data.TypedTableBase(Of ClientsRow)

        Private columnClient_ID As Global.System.Data.DataColumn

        Private columnClient_Reference As Global.System.Data.DataColumn

        Private columnClient_Name As Global.System.Data.DataColumn

        Private columnClient_ContactPerson As Global.System.Data.DataColumn

        Private columnClient_ContactMobile As Global.System.Data.DataColumn

        Private columnClient_ContactEmail As Global.System.Data.DataColumn

        Private columnClient_Logo As Global.System.Data.DataColumn

        Private columnClient_CreatedDate As Global.System.Data.DataColumn

        Private columnClient_CreatedBy As Global.System.Data.DataColumn

        Private columnClient_ModifiedDate As Global.System.Data.DataColumn

        Private columnClient_ModifiedBy As Global.System.Data.DataColumn

        Private columnClient_Notes As Global.System.Data.DataColumn

        Private columnDeleted As Global.System.Data.DataColumn

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "Clients"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Client_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnClient_ID
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Client_ReferenceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnClient_Reference
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Client_NameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnClient_Name
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Client_ContactPersonColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnClient_ContactPerson
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Client_ContactMobileColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnClient_ContactMobile
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Client_ContactEmailColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnClient_ContactEmail
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Client_LogoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnClient_Logo
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Client_CreatedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnClient_CreatedDate
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Client_CreatedByColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnClient_CreatedBy
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Client_ModifiedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnClient_ModifiedDate
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Client_ModifiedByColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnClient_ModifiedBy
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Client_NotesColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnClient_Notes
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DeletedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeleted
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ClientsRow(builder)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ClientsRow)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnClient_ID = New Global.System.Data.DataColumn("Client_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnClient_ID)
            Me.columnClient_Reference = New Global.System.Data.DataColumn("Client_Reference", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnClient_Reference)
            Me.columnClient_Name = New Global.System.Data.DataColumn("Client_Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnClient_Name)
            Me.columnClient_ContactPerson = New Global.System.Data.DataColumn("Client_ContactPerson", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnClient_ContactPerson)
            Me.columnClient_ContactMobile = New Global.System.Data.DataColumn("Client_ContactMobile", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnClient_ContactMobile)
            Me.columnClient_ContactEmail = New Global.System.Data.DataColumn("Client_ContactEmail", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnClient_ContactEmail)
            Me.columnClient_Logo = New Global.System.Data.DataColumn("Client_Logo", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnClient_Logo)
            Me.columnClient_CreatedDate = New Global.System.Data.DataColumn("Client_CreatedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnClient_CreatedDate)
            Me.columnClient_CreatedBy = New Global.System.Data.DataColumn("Client_CreatedBy", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnClient_CreatedBy)
            Me.columnClient_ModifiedDate = New Global.System.Data.DataColumn("Client_ModifiedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnClient_ModifiedDate)
            Me.columnClient_ModifiedBy = New Global.System.Data.DataColumn("Client_ModifiedBy", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnClient_ModifiedBy)
            Me.columnClient_Notes = New Global.System.Data.DataColumn("Client_Notes", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnClient_Notes)
            Me.columnDeleted = New Global.System.Data.DataColumn("Deleted", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeleted)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnClient_ID}, true))
            Me.columnClient_ID.AutoIncrement = true
            Me.columnClient_ID.AutoIncrementSeed = -1
            Me.columnClient_ID.AutoIncrementStep = -1
            Me.columnClient_ID.AllowDBNull = false
            Me.columnClient_ID.ReadOnly = true
            Me.columnClient_ID.Unique = true
        End Sub
    End Class

    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    Partial Public Class SitesDataTable
        Inherits Global.System.Data.TypedTableBase(Of SitesRow)

        Private columnSite_ID As Global.System.Data.DataColumn

        Private columnSite_Reference As Global.System.Data.DataColumn

        Private columnSite_Name As Global.System.Data.DataColumn

        Private columnClient_ID As Global.System.Data.DataColumn

        Private columnUser_ID As Global.System.Data.DataColumn

        Private columnSite_CreatedDate As Global.System.Data.DataColumn

        Private columnSite_CreatedBy As Global.System.Data.DataColumn

        Private columnSite_ModifiedDate As Global.System.Data.DataColumn

        Private columnSite_ModifiedBy As Global.System.Data.DataColumn

        Private columnSite_Notes As Global.System.Data.DataColumn

        Private columnDeleted As Global.System.Data.DataColumn

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "Sites"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Site_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSite_ID
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Site_ReferenceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSite_Reference
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Site_NameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSite_Name
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Client_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnClient_ID
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property User_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUser_ID
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Site_CreatedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSite_CreatedDate
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Site_CreatedByColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSite_CreatedBy
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Site_ModifiedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSite_ModifiedDate
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Site_ModifiedByColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSite_ModifiedBy
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New SitesRow(builder)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(SitesRow)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnSite_ID = New Global.System.Data.DataColumn("Site_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSite_ID)
            Me.columnSite_Reference = New Global.System.Data.DataColumn("Site_Reference", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSite_Reference)
            Me.columnSite_Name = New Global.System.Data.DataColumn("Site_Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSite_Name)
            Me.columnClient_ID = New Global.System.Data.DataColumn("Client_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnClient_ID)
            Me.columnUser_ID = New Global.System.Data.DataColumn("User_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUser_ID)
            Me.columnSite_CreatedDate = New Global.System.Data.DataColumn("Site_CreatedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSite_CreatedDate)
            Me.columnSite_CreatedBy = New Global.System.Data.DataColumn("Site_CreatedBy", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSite_CreatedBy)
            Me.columnSite_ModifiedDate = New Global.System.Data.DataColumn("Site_ModifiedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSite_ModifiedDate)
            Me.columnSite_ModifiedBy = New Global.System.Data.DataColumn("Site_ModifiedBy", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSite_ModifiedBy)
            Me.columnSite_Notes = New Global.System.Data.DataColumn("Site_Notes", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSite_Notes)
            Me.columnDeleted = New Global.System.Data.DataColumn("Deleted", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeleted)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnSite_ID}, true))
            Me.columnSite_ID.AutoIncrement = true
            Me.columnSite_ID.AutoIncrementSeed = -1
            Me.columnSite_ID.AutoIncrementStep = -1
            Me.columnSite_ID.AllowDBNull = false
            Me.columnSite_ID.ReadOnly = true
            Me.columnSite_ID.Unique = true
        End Sub
    End Class

    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    Partial Public Class TanksDataTable
        Inherits Global.System.Data.DataTable

        Private columnTank_ID As Global.System.Data.DataColumn

        Private columnTank_Reference As Global.System.Data.DataColumn

        Private columnTank_Name As Global.System.Data.DataColumn

        Private columnClient_ID As Global.System.Data.DataColumn

        Private columnSite_ID As Global.System.Data.DataColumn

        Private columnTank_GPSC As Global.System.Data.DataColumn

        Private columnTank_CreatedDate As Global.System.Data.DataColumn

        Private columnTank_CreatedBy As Global.System.Data.DataColumn

        Private columnTank_ModifiedDate As Global.System.Data.DataColumn

        Private columnTank_ModifiedBy As Global.System.Data.DataColumn

        Private columnTank_Notes As Global.System.Data.DataColumn

        Private columnDeleted As Global.System.Data.DataColumn

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "Tanks"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnTank_ID = New Global.System.Data.DataColumn("Tank_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTank_ID)
            Me.columnTank_Reference = New Global.System.Data.DataColumn("Tank_Reference", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTank_Reference)
            Me.columnTank_Name = New Global.System.Data.DataColumn("Tank_Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTank_Name)
            Me.columnClient_ID = New Global.System.Data.DataColumn("Client_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnClient_ID)
            Me.columnSite_ID = New Global.System.Data.DataColumn("Site_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSite_ID)
            Me.columnTank_GPSC = New Global.System.Data.DataColumn("Tank_GPSC", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTank_GPSC)
            Me.columnTank_CreatedDate = New Global.System.Data.DataColumn("Tank_CreatedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTank_CreatedDate)
            Me.columnTank_CreatedBy = New Global.System.Data.DataColumn("Tank_CreatedBy", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTank_CreatedBy)
            Me.columnTank_ModifiedDate = New Global.System.Data.DataColumn("Tank_ModifiedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTank_ModifiedDate)
            Me.columnTank_ModifiedBy = New Global.System.Data.DataColumn("Tank_ModifiedBy", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTank_ModifiedBy)
            Me.columnTank_Notes = New Global.System.Data.DataColumn("Tank_Notes", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTank_Notes)
            Me.columnDeleted = New Global.System.Data.DataColumn("Deleted", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeleted)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnTank_ID}, true))
            Me.columnTank_ID.AutoIncrement = true
            Me.columnTank_ID.AutoIncrementSeed = -1
            Me.columnTank_ID.AutoIncrementStep = -1
            Me.columnTank_ID.AllowDBNull = false
            Me.columnTank_ID.ReadOnly = true
            Me.columnTank_ID.Unique = true
        End Sub
    End Class

    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    Partial Public Class UsersDataTable
        Inherits Global.System.Data.TypedTableBase(Of UsersRow)

        Private columnUser_ID As Global.System.Data.DataColumn

        Private columnUsername As Global.System.Data.DataColumn

        Private columnPassword As Global.System.Data.DataColumn

        Private columnUser_SecurityLevel As Global.System.Data.DataColumn

        Private columnClient_ID As Global.System.Data.DataColumn

        Private columnUser_Firstname As Global.System.Data.DataColumn

        Private columnUser_Lastname As Global.System.Data.DataColumn

        Private columnUser_Mobile As Global.System.Data.DataColumn

        Private columnUser_Email As Global.System.Data.DataColumn

        Private columnUser_CreatedDate As Global.System.Data.DataColumn

        Private columnUser_CreatedBy As Global.System.Data.DataColumn

        Private columnUser_Notes As Global.System.Data.DataColumn

        Private columnDeleted As Global.System.Data.DataColumn

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "Users"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property UsernameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUsername
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PasswordColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPassword
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property User_SecurityLevelColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUser_SecurityLevel
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Client_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnClient_ID
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property User_FirstnameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUser_Firstname
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property User_LastnameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUser_Lastname
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property User_MobileColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUser_Mobile
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property User_EmailColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUser_Email
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property User_CreatedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUser_CreatedDate
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property User_CreatedByColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUser_CreatedBy
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property User_NotesColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUser_Notes
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DeletedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeleted
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New UsersRow(builder)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(UsersRow)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnUser_ID = New Global.System.Data.DataColumn("User_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUser_ID)
            Me.columnUsername = New Global.System.Data.DataColumn("Username", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUsername)
            Me.columnPassword = New Global.System.Data.DataColumn("Password", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPassword)
            Me.columnUser_SecurityLevel = New Global.System.Data.DataColumn("User_SecurityLevel", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUser_SecurityLevel)
            Me.columnClient_ID = New Global.System.Data.DataColumn("Client_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnClient_ID)
            Me.columnUser_Firstname = New Global.System.Data.DataColumn("User_Firstname", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUser_Firstname)
            Me.columnUser_Lastname = New Global.System.Data.DataColumn("User_Lastname", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUser_Lastname)
            Me.columnUser_Mobile = New Global.System.Data.DataColumn("User_Mobile", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUser_Mobile)
            Me.columnUser_Email = New Global.System.Data.DataColumn("User_Email", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUser_Email)
            Me.columnUser_CreatedDate = New Global.System.Data.DataColumn("User_CreatedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUser_CreatedDate)
            Me.columnUser_CreatedBy = New Global.System.Data.DataColumn("User_CreatedBy", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUser_CreatedBy)
            Me.columnUser_Notes = New Global.System.Data.DataColumn("User_Notes", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUser_Notes)
            Me.columnDeleted = New Global.System.Data.DataColumn("Deleted", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeleted)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnUser_ID}, true))
            Me.columnUser_ID.AutoIncrement = true
            Me.columnUser_ID.AutoIncrementSeed = -1
            Me.columnUser_ID.AutoIncrementStep = -1
            Me.columnUser_ID.AllowDBNull = false
            Me.columnUser_ID.ReadOnly = true
            Me.columnUser_ID.Unique = true
        End Sub
    End Class

    Partial Public Class UsersRow

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableUsers = CType(Me.Table,UsersDataTable)
        End Sub
    End Class

    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    Partial Public Class ValvesDataTable
        Inherits Global.System.Data.TypedTableBase(Of ValvesRow)

        Private columnValve_ID As Global.System.Data.DataColumn

        Private columnValve_Reference As Global.System.Data.DataColumn

        Private columnClient_ID As Global.System.Data.DataColumn

        Private columnSite_ID As Global.System.Data.DataColumn

        Private columnTank_ID As Global.System.Data.DataColumn

        Private columnValve_Size As Global.System.Data.DataColumn

        Private columnValve_Model As Global.System.Data.DataColumn

        Private columnValve_Type As Global.System.Data.DataColumn

        Private columnValve_Description As Global.System.Data.DataColumn

        Private columnValve_Status As Global.System.Data.DataColumn

        Private columnValve_TankNumber As Global.System.Data.DataColumn

        Private columnValve_CalibrationDate As Global.System.Data.DataColumn

        Private columnValve_CalibrationCert As Global.System.Data.DataColumn

        Private columnValve_CalibratedSetPres As Global.System.Data.DataColumn

        Private columnValve_CalibratedsetVac As Global.System.Data.DataColumn

        Private columnValve_Notes As Global.System.Data.DataColumn

        Private columnValve_DueDate As Global.System.Data.DataColumn

        Private columnValve_DaysOverdue As Global.System.Data.DataColumn

        Private columnValve_CreatedDate As Global.System.Data.DataColumn

        Private columnValve_CreatedBy As Global.System.Data.DataColumn

        Private columnValve_ModifiedDate As Global.System.Data.DataColumn

        Private columnValve_ModifiedBy As Global.System.Data.DataColumn

        Private columnDeleted As Global.System.Data.DataColumn

        Private columnClient_Name As Global.System.Data.DataColumn

        Private columnSite_Name As Global.System.Data.DataColumn

        Private columnTank_Name As Global.System.Data.DataColumn

        Public Event ValvesRowDeleting As ValvesRowChangeEventHandler

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "Valves"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Valve_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnValve_ID
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Valve_ReferenceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnValve_Reference
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Client_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnClient_ID
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Site_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSite_ID
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Tank_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTank_ID
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Valve_SizeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnValve_Size
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Valve_ModelColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnValve_Model
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Valve_TypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnValve_Type
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Valve_DescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnValve_Description
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Valve_StatusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnValve_Status
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Valve_TankNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnValve_TankNumber
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Valve_CalibrationDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnValve_CalibrationDate
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Valve_CalibrationCertColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnValve_CalibrationCert
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Valve_CalibratedSetPresColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnValve_CalibratedSetPres
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Valve_CalibratedsetVacColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnValve_CalibratedsetVac
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Valve_NotesColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnValve_Notes
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Valve_DueDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnValve_DueDate
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Valve_DaysOverdueColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnValve_DaysOverdue
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Valve_CreatedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnValve_CreatedDate
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Valve_CreatedByColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnValve_CreatedBy
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Valve_ModifiedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnValve_ModifiedDate
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ValvesRow(builder)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ValvesRow)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnValve_ID = New Global.System.Data.DataColumn("Valve_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnValve_ID)
            Me.columnValve_Reference = New Global.System.Data.DataColumn("Valve_Reference", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnValve_Reference)
            Me.columnClient_ID = New Global.System.Data.DataColumn("Client_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnClient_ID)
            Me.columnSite_ID = New Global.System.Data.DataColumn("Site_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSite_ID)
            Me.columnTank_ID = New Global.System.Data.DataColumn("Tank_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTank_ID)
            Me.columnValve_Size = New Global.System.Data.DataColumn("Valve_Size", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnValve_Size)
            Me.columnValve_Model = New Global.System.Data.DataColumn("Valve_Model", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnValve_Model)
            Me.columnValve_Type = New Global.System.Data.DataColumn("Valve_Type", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnValve_Type)
            Me.columnValve_Description = New Global.System.Data.DataColumn("Valve_Description", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnValve_Description)
            Me.columnValve_Status = New Global.System.Data.DataColumn("Valve_Status", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnValve_Status)
            Me.columnValve_TankNumber = New Global.System.Data.DataColumn("Valve_TankNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnValve_TankNumber)
            Me.columnValve_CalibrationDate = New Global.System.Data.DataColumn("Valve_CalibrationDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnValve_CalibrationDate)
            Me.columnValve_CalibrationCert = New Global.System.Data.DataColumn("Valve_CalibrationCert", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnValve_CalibrationCert)
            Me.columnValve_CalibratedSetPres = New Global.System.Data.DataColumn("Valve_CalibratedSetPres", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnValve_CalibratedSetPres)
            Me.columnValve_CalibratedsetVac = New Global.System.Data.DataColumn("Valve_CalibratedsetVac", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnValve_CalibratedsetVac)
            Me.columnValve_Notes = New Global.System.Data.DataColumn("Valve_Notes", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnValve_Notes)
            Me.columnValve_DueDate = New Global.System.Data.DataColumn("Valve_DueDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnValve_DueDate)
            Me.columnValve_DaysOverdue = New Global.System.Data.DataColumn("Valve_DaysOverdue", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnValve_DaysOverdue)
            Me.columnValve_CreatedDate = New Global.System.Data.DataColumn("Valve_CreatedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnValve_CreatedDate)
            Me.columnValve_CreatedBy = New Global.System.Data.DataColumn("Valve_CreatedBy", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnValve_CreatedBy)
            Me.columnValve_ModifiedDate = New Global.System.Data.DataColumn("Valve_ModifiedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnValve_ModifiedDate)
            Me.columnValve_ModifiedBy = New Global.System.Data.DataColumn("Valve_ModifiedBy", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnValve_ModifiedBy)
            Me.columnDeleted = New Global.System.Data.DataColumn("Deleted", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeleted)
            Me.columnClient_Name = New Global.System.Data.DataColumn("Client_Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnClient_Name)
            Me.columnSite_Name = New Global.System.Data.DataColumn("Site_Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSite_Name)
            Me.columnTank_Name = New Global.System.Data.DataColumn("Tank_Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTank_Name)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnValve_ID}, true))
            Me.columnValve_ID.AutoIncrement = true
            Me.columnValve_ID.AutoIncrementSeed = -1
            Me.columnValve_ID.AutoIncrementStep = -1
            Me.columnValve_ID.AllowDBNull = false
            Me.columnValve_ID.ReadOnly = true
            Me.columnValve_ID.Unique = true
        End Sub
    End Class

    Public Delegate Sub ValvesRowChangeEventHandler(ByVal sender As Object, ByVal e As ValvesRowChangeEvent)

    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class ValvesRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As ValvesRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New(ByVal row As ValvesRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
    End Class
End Class
