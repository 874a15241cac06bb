' Declares the numeric option sets used by the AccessTools module: object kind, index flags, form
' and report sections, and the property selectors for tables, fields and queries.
Imports Microsoft.Office.Core
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop

Partial Public Module AccessTools

	''' <summary>
	''' Numbering starts at 1, so a zero default of this type matches no member.
	''' </summary>
	Public Enum FormReport
		Form = 1
		Report = 2
	End Enum

	Public Enum IndexProperties
		Unique = 1
		Clustered = 2
		Primary = 3
		Foreign = 4
		Required = 5
		IgnoreNulls = 6
		DistinctCount = 7
	End Enum

	Public Enum FormReportAreas
		''' <summary>
		''' AllAreas is -1, so the implicit numbering after it puts Details at 0 and
		''' ReportGroup3Footer at 10.
		''' </summary>
		AllAreas = -1
		Details
		Header
		Footer
		PageHeader
		PageFooter
		ReportGroup1Header
		ReportGroup1Footer
		ReportGroup2Header
		ReportGroup2Footer
		ReportGroup3Header
		ReportGroup3Footer
	End Enum

	Public Enum TablesProperties
		''' <summary>
		''' Only the first value is explicit and each later member adds one, so inserting a member
		''' mid-list renumbers everything after it; Filter ends at 33.
		''' </summary>
		Updatable = 1
		DateCreated
		LastUpdated
		Connect
		Attributes
		SourceTableName
		RecordCount
		ValidationRule
		ValidationText
		ConflictTable
		ReplicaFilter
		Orientation
		OrderByOn
		DefaultView
		DisplayViewsOnSharePointSite
		TotalsRow
		FilterOnLoad
		OrderByOnLoad
		HideNewField
		BackTint
		BackShade
		ThemeFontIndex
		AlternateBackThemeColorIndex
		AlternateBackTint
		AlternateBackShade
		DatasheetGridlinesThemeColorIndex
		DatasheetForeThemeColorIndex
		RowHeight
		NameMap
		GUID
		PublishToWeb
		OrderBy
		Filter
	End Enum

	Public Enum FieldsProperties
		''' <summary>
		''' The same implicit counting runs to ShowOnlyRowSourceValues at 39.
		''' </summary>
		Type = 1
		Size
		OrdinalPosition
		Required
		AllowZeroLength
		DefaultValue
		ValidationRule
		ValidationText
		Attributes
		DecimalPlaces
		Format
		DisplayControl
		RowSourceType
		RowSource
		ColumnOrder
		CollatingOrder
		SourceField
		SourceTable
		DataUpdatable
		AppendOnly
		Expression
		ColumnWidth
		ColumnHidden
		TextAlign
		AggregateType
		ResultType
		CurrencyLCID
		InputMask
		ShowDatePicker
		BoundColumn
		ColumnCount
		ColumnHeads
		ColumnWidths
		ListRows
		ListWidth
		LimitToList
		AllowMultipleValues
		AllowValueListEdits
		ShowOnlyRowSourceValues
	End Enum

	Public Enum QueriesProperties
		DateCreated = 1
		LastUpdated
		Type
		SQL
		''' <summary>
		''' SQLWithBrackets is the negative of SQL (4). The explicit Updatable = 5 resumes the
		''' sequence; without it Updatable would become -3 and the later members would shift.
		''' </summary>
		SQLWithBrackets = -4
		Updatable = 5
		Connect
		ReturnsRecords
		ODBCTimeout
		RecordsAffected
		MaxRecords
		RecordLocks
		RecordsetType
		OrderByOn
		Orientation
		DefaultView
		FilterOnLoad
		OrderByOnLoad
		TotalsRow
		StillExecuting
		CacheSize
		Prepare
		GUID
		DOL
		NameMap
		DisplayViewsOnSharePointSite
		HideNewField
		BackTint
		BackShade
		ThemeFontIndex
		AlternateBackThemeColorIndex
		AlternateBackTint
		AlternateBackShade
		DatasheetGridlinesThemeColorIndex
		DatasheetForeThemeColorIndex
		PublishToWeb
		OrderBy
		Filter
	End Enum

End Module
