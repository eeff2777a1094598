' Builds administrator reports from the metadata held in the session cache: lifecycles, item types
' and their inheritance, form display items and valid links. The text reports go through the
' nested AdminReportStreamWriter. OpenReport creates a temporary file and writes a header, each
' report writes its lines, and CloseAndView in a Finally block closes the file and opens it. A
' failed report still opens, ending with an "Abnormal Report Termination" line. The grid reports
' fill a GridDefinition and GridDataTable, or a DataTable from ValidLinksReportToDataTable, and
' hand it to Form_Grid. Each button handler wraps its report in Try/Catch and sends any exception
' to the error form.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls.Grid

Imports System.IO
Imports System.Text
Imports System.Data

Public Class Form_Admin_Reports

    ''' <summary>
    ''' Six-space indent unit used by the text reports. The next three fields are built from it,
    ''' giving 12, 18 and 24 spaces. Field initialisers run in declaration order, so each one can
    ''' rely on the fields declared above it already holding their values.
    ''' </summary>
    Private mstrTab1 As String = "      "
    Private mstrTab2 As String = mstrTab1 + mstrTab1
    Private mstrTab3 As String = mstrTab1 + mstrTab2
    Private mstrTab4 As String = mstrTab2 + mstrTab2

    ''' <summary>
    ''' Tab-character version of the indents. The display item text report uses the first one to
    ''' mark its "CI Fields" and "Version Fields" heading lines.
    ''' </summary>
    Private mstrVBTab1 As String = vbTab
    Private mstrVBTab2 As String = mstrVBTab1 + mstrVBTab1
    Private mstrVBTab3 As String = mstrVBTab1 + mstrVBTab2
    Private mstrVBTab4 As String = mstrVBTab2 + mstrVBTab2

    ''' <summary>
    ''' Form-level writer instance. Each report method below creates and closes its own local
    ''' AdminReportStreamWriter instead.
    ''' </summary>
    Private mzAdminReportSW As New AdminReportStreamWriter

    ''' <summary>
    ''' InitializeComponent creates the designer controls. The Handles clauses on the click handlers
    ''' and chkCreatableTypesOnly all depend on those controls existing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Mutable row buffer for the display items grid. One instance is reused for every row of an
    ''' item type, so any field not reassigned for a row keeps the previous row's value. Each field
    ''' name matches a grid column key, except FieldRules, which is written to the "Field Rules"
    ''' column.
    ''' </summary>
    Public Class DisplayItemGridRowData
        Public ObjectType As String
        Public Type As String
        Public TypeID As String
        Public DisplayOrder As Integer
        Public Creatable As String
        Public Section As String
        Public SectionID As String
        Public SectionRules As String
        Public LabelText As String
        Public FieldDefName As String
        Public FieldID As String
        Public FieldType As String
        Public FieldRules As String
        Public ControlFormat As String
        Public Range As String
        ''' <summary>
        ''' Default colour only. ProcessFields sets ForeColour again on every branch, because the
        ''' buffer is reused across links, custom actions and plain fields.
        ''' </summary>
        Public ForeColour As System.Drawing.Color = Drawing.Color.Black
    End Class

    '''<summary>
    ''' Display the Form
    ''' </summary>
    Public Shared Function Display() As Form_Admin_Reports
        ' The form is shown modelessly and returned to the caller. On any failure the error form
        ' is shown and Nothing is returned, so callers must test the result before using it.
        Try

            Dim zForm As New Form_Admin_Reports
            zForm.Initialize()
            zForm.Show()
            Return zForm

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
            Return Nothing
        End Try
    End Function


    ' --------------------------------------------------------------------------------------------
    ' Initialisation
    ' --------------------------------------------------------------------------------------------
    Public Sub Initialize()


    End Sub

    ''' <summary>
    ''' Every button handler follows the same pattern: run one report and show any exception that
    ''' escapes it in the error form.
    ''' </summary>
    Private Sub cmdLifecycleReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLifecycleReport.Click
        Try

            Me.DisplayLifeCycleReport()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Writes one block per cached lifecycle, each preceded by a rule line. The block text comes
    ''' from the lifecycle's own LifeCycleReport, given the cache. Because CloseAndView sits in
    ''' Finally, the file is closed and opened whether or not the loop completes.
    ''' </summary>
    Public Sub DisplayLifeCycleReport()
        Dim zAdminReportSW As New AdminReportStreamWriter

        Try

            ' The "txt" extension is what makes OpenReport write the header block.
            zAdminReportSW.OpenReport("Lifecycle Report", "Lifecycle Report", "txt")

            For Each loLifeCycle As LifeCycle In gzSession.Cache.LifeCycles

                ' PadRight on an empty string gives a line of 100 underscores, used as the
                ' separator between blocks.
                zAdminReportSW.WriteLine("".PadRight(100, Convert.ToChar("_")))
                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine(loLifeCycle.LifeCycleReport(gzSession.Cache))

            Next

            zAdminReportSW.WriteLine("")
            zAdminReportSW.WriteLine("End of Report")

        Catch ex As Exception

            ' The error is shown before the termination marker is written. If OpenReport itself
            ' failed, the writer has no stream, so these WriteLine calls throw too. That exception
            ' leaves the method after Finally runs and is shown again by the button handler.
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

            zAdminReportSW.WriteLine("")
            zAdminReportSW.WriteLine("Abnormal Report Termination")

        Finally
            ' CloseAndView catches its own exceptions, so a failure to close or open the file
            ' never replaces an exception already being handled here.
            zAdminReportSW.CloseAndView()
        End Try

    End Sub

    ''' <summary>
    ''' Lists the names and IDs of item types whose LifeCycleObjectId equals the given ID, one per
    ''' line. Each entry is the name padded to 26 characters, then "(ID)", a line break, and 40
    ''' spaces ready for the next entry. For types "Disk" (D1) and "Rack" (R1), the result is "Disk"
    ''' plus 22 spaces and "(D1)", a line break, 40 spaces, then "Rack" plus 22 spaces and "(R1)".
    ''' </summary>
    Private Function GetItemTypesUsingLifecycle(ByVal rstrLifecycleID As String) As String
        Dim lstrResults As String
        Dim lstrItemType As String = ""

        Dim lintMaxLen As Integer = 40

        ' CITypes is indexed by position from 1 to Count here, and by ObjectID string elsewhere in
        ' this form.
        For lintPos As Integer = 1 To gzSession.Cache.CITypes.Count
            Dim lzItemType As ItemType = gzSession.Cache.CITypes(lintPos)
            If lzItemType.LifeCycleObjectId = rstrLifecycleID Then
                lstrItemType &= lzItemType.Name.PadRight(26) & "(" & lzItemType.ObjectID & ")" & vbCrLf & "".PadRight(lintMaxLen)
            End If
        Next

        ' The leading space and Trim remove the final line break and its 40 padding spaces after
        ' the last entry. When no type matches, the result is an empty string.
        lstrResults = " " & lstrItemType
        lstrResults = lstrResults.Trim

        Return lstrResults
    End Function

    Private Sub cmdItemTypeInheritance_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdItemTypeInheritance.Click

        Try

            Me.DisplayItemTypeInheritanceReport()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub
    ''' <summary>
    ''' Writes a block for every item type in ObjectID order: its flags and formats, its lifecycle,
    ''' then sorted lists of its ancestor and descendant types.
    ''' </summary>
    Public Sub DisplayItemTypeInheritanceReport()
        Dim zAdminReportSW As New AdminReportStreamWriter

        Try

            zAdminReportSW.OpenReport("Item Type Inheritance Report", "Item Type Inheritance Report", "txt")


            ' IDs are copied into a Strings list and sorted, so the report order does not depend
            ' on the cache's own order.
            Dim zSorted As New Strings
            For lintPos As Integer = 1 To gzSession.Cache.CITypes.Count
                zSorted.Add(gzSession.Cache.CITypes(lintPos).ObjectID)
            Next

            zSorted.Sort()

            For Each lstrItemTypeID As String In zSorted

                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine("".PadRight(100, Convert.ToChar("_")))
                zAdminReportSW.WriteLine("")

                ' Each sorted ID is looked up again in the cache to get the full ItemType.
                Dim zItemType As ItemType = gzSession.Cache.CITypes(lstrItemTypeID)

                zAdminReportSW.WriteLine(mstrTab1 & "Item Type : " & zItemType.Name & "    (" & zItemType.ObjectID & ")")

                ' Every label is padded to 22 characters plus ": " and follows the 12-space
                ' mstrTab2. Values therefore start at column 36, which is why the inheritance
                ' lists below are called with an indent of 36.
                zAdminReportSW.WriteLine(mstrTab2 & "Is Creatable          : " & zItemType.IsCreatable)
                zAdminReportSW.WriteLine(mstrTab2 & "Description           : " & zItemType.Description)
                zAdminReportSW.WriteLine(mstrTab2 & "Is File               : " & zItemType.IsFile)
                zAdminReportSW.WriteLine(mstrTab2 & "Is Change Agent       : " & zItemType.IsChangeAgent)
                zAdminReportSW.WriteLine(mstrTab2 & "Is List Allowed       : " & zItemType.IsListAllowed)
                zAdminReportSW.WriteLine(mstrTab2 & "CIObjectSpecFormat    : " & zItemType.CIObjectSpecFormat)
                zAdminReportSW.WriteLine(mstrTab2 & "CIVObjectSpecFormat   : " & zItemType.CIVObjectSpecFormat)
                zAdminReportSW.WriteLine(mstrTab2 & "Is Versionable        : " & zItemType.IsVersionable)
                zAdminReportSW.WriteLine(mstrTab2 & "Auto Prefix           : " & zItemType.AutoGeneratedIDPrefix)

                ' A non-empty lifecycle ID is looked up directly in the cache with no existence
                ' check. An empty ID prints "none".
                If zItemType.LifeCycleObjectId <> "" Then
                    Dim zLifeCycle As LifeCycle
                    zLifeCycle = gzSession.Cache.LifeCycles(zItemType.LifeCycleObjectId)
                    zAdminReportSW.WriteLine(mstrTab2 & "Lifecycle             : " & zLifeCycle.Name & "    (" & zLifeCycle.ObjectID & ")")
                Else
                    zAdminReportSW.WriteLine(mstrTab2 & "Lifecycle             : none")
                End If

                Dim lstrInheritance As String

                lstrInheritance = ""
                ' The item type's own ID is passed so FormatItemTypeStringsList can leave the type
                ' out of its own list. The list's second and later lines are indented 36 spaces to
                ' line up under the first value, and names are padded to 40 characters so the IDs
                ' form a column.
                lstrInheritance = mstrTab2 & "Ancestor Item Types   : " & FormatItemTypeStringsList(gzSession.Cache.CITypes.GetAncestors(zItemType.ObjectID), zItemType.ObjectID, 36, 40)
                zAdminReportSW.WriteLine(lstrInheritance)
                zAdminReportSW.WriteLine("")

                lstrInheritance = mstrTab2 & "Descendant Item Types : " & FormatItemTypeStringsList(gzSession.Cache.CITypes.GetDescendents(zItemType.ObjectID), zItemType.ObjectID, 36, 40)
                zAdminReportSW.WriteLine(lstrInheritance)

            Next

            zAdminReportSW.WriteLine("")
            zAdminReportSW.WriteLine("End of Report")

        Catch ex As Exception

            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

            zAdminReportSW.WriteLine("")
            zAdminReportSW.WriteLine("Abnormal Report Termination")

        Finally
            zAdminReportSW.CloseAndView()
        End Try

    End Sub
    ''' <summary>
    ''' Turns a KeyList of item type IDs into a multi-line "name (ID)" block. The first entry
    ''' follows the caller's label directly, and each later entry starts after rintIndentLevel1
    ''' spaces. With levels 36 and 40, "Disk" becomes "Disk" padded to 40 characters and then
    ''' "(D1)". An empty list, or one that holds only the originator, gives "".
    ''' </summary>
    Private Function FormatItemTypeStringsList(ByVal rzItemTypes As KeyList, ByVal rstrOriginatorItemTypeID As String, ByVal rintIndentLevel1 As Integer, ByVal rintIndentLevel2 As Integer) As String
        Dim lstrResults As String
        Dim lstrItemType As String = ""

        ' Sorts the list passed in, so the caller's KeyList is left sorted after the call.
        rzItemTypes.Sort()
        For Each lstrItemTypeID As String In rzItemTypes

            ' Entries equal to the originator are skipped, so the type never appears in its own
            ' ancestor or descendant list.
            If lstrItemTypeID <> rstrOriginatorItemTypeID Then
                Dim lzItemType As ItemType = gzSession.Cache.CITypes(lstrItemTypeID)
                lstrItemType &= lzItemType.Name.PadRight(rintIndentLevel2) & "(" & lzItemType.ObjectID & ")" & vbCrLf & "".PadRight(rintIndentLevel1)
            End If
        Next

        ' As in GetItemTypesUsingLifecycle, Trim drops the line break and indent left after the
        ' last entry.
        lstrResults = " " & lstrItemType
        lstrResults = lstrResults.Trim

        Return lstrResults
    End Function

    ''' <summary>
    ''' Builds a grid with one row per form display item of each item type. Versionable types are
    ''' processed twice, once for stem and once for version display items. When
    ''' rblnCreatableTypesOnly is set, non-creatable types are left out.
    ''' </summary>
    Public Sub DisplayItemTypeFormDisplayItems_Grid_Report(ByVal rblnCreatableTypesOnly As Boolean)
        Try


            ' This first instance is replaced by a fresh buffer for each item type that passes the
            ' filter.
            Dim zRowData As New DisplayItemGridRowData

            ' Define the Grid structure - columns etc
            Dim zGridDefinition As New GridDefinition
            zGridDefinition.Title = "Display Items Report"
            ' The title records which filter produced the grid.
            If rblnCreatableTypesOnly Then
                zGridDefinition.Title += " (Creatable ItemsTypes Only)"
            Else
                zGridDefinition.Title += " (All ItemsTypes)"
            End If
            zGridDefinition.FormTitle = "Display Items Report"
            ' Rows auto-size up to four lines, which lets the multi-line rules and control format
            ' columns show more than one line.
            zGridDefinition.RowSizingAutoMaxLines = 4

            Dim zCol As GridColumn
            ' Column keys must match the keys used by DisplayItemType_DataToGrid when it adds
            ' cells. Type, ObjectType and DisplayOrder are marked as sorted columns.
            zCol = zGridDefinition.GridColumns.AddColumn("Type", "Item Type")
            zCol.IsSorted = True

            zCol = zGridDefinition.GridColumns.AddColumn("ObjectType", "CIV/Stem")
            zCol.IsSorted = True

            ' Int64 makes DisplayOrder sort numerically, so 2003 comes after 1999 rather than
            ' being compared as text.
            zCol = zGridDefinition.GridColumns.AddColumn("DisplayOrder", "Display Order")
            zCol.IsSorted = True
            zCol.ColumnType = GridColumn.eGridColumnType.Int64

            zCol = zGridDefinition.GridColumns.AddColumn("Section", "Section")

            zCol = zGridDefinition.GridColumns.AddColumn("SectionRules", "Section Rules")
            zCol.Hidden = False
            zCol.Width = 300
            zCol.MultiLine = True

            zCol = zGridDefinition.GridColumns.AddColumn("LabelText", "Label Text")
            zCol = zGridDefinition.GridColumns.AddColumn("FieldDefName", "FieldDef/ValidLink")
            zCol = zGridDefinition.GridColumns.AddColumn("FieldID", "FieldID")
            zCol = zGridDefinition.GridColumns.AddColumn("FieldType", "FieldType")

            ' This key contains a space. DisplayItemType_DataToGrid writes the FieldRules value to
            ' this exact key.
            zCol = zGridDefinition.GridColumns.AddColumn("Field Rules", "Field Rules")
            zCol.Hidden = False
            zCol.Width = 300
            zCol.MultiLine = True

            zCol = zGridDefinition.GridColumns.AddColumn("ControlFormat", "Control Format")
            zCol.Width = 200
            zCol.MultiLine = True
            ' When only creatable types are listed, every row would say True, so the column is
            ' hidden.
            zCol = zGridDefinition.GridColumns.AddColumn("Creatable", "Creatable")
            If rblnCreatableTypesOnly Then
                zCol.Hidden = True
            End If
            ' The header names the parts of a link's Range text, which ProcessFields builds in the
            ' same order.
            zCol = zGridDefinition.GridColumns.AddColumn("Range", "Range/Parts Access Level | List Links | Min/Max")
            ' The ID columns are hidden but still filled for every row.
            zCol = zGridDefinition.GridColumns.AddColumn("TypeID", "ItemTypeID")
            zCol.Hidden = True
            zCol = zGridDefinition.GridColumns.AddColumn("SectionID", "SectionID")
            zCol.Hidden = True


            ' Define the Data Grid
            ' Create somewhere to hold the data
            Dim zDataTable As New Controls.Grid.GridDataTable(zGridDefinition)

            ' Only the cache's BuiltItemTypes collection is walked here, not the full CITypes list
            ' used by the text reports.
            For Each zItemType As ItemType In gzSession.Cache.CITypes.BuiltItemTypes

                ' With the filter off, OrElse admits every type without reading IsCreatable.
                If rblnCreatableTypesOnly = False OrElse zItemType.IsCreatable Then

                    ' Populate the DataTable...
                    zRowData = New DisplayItemGridRowData

                    zRowData.Type = zItemType.Name
                    zRowData.TypeID = zItemType.ObjectID
                    zRowData.Creatable = zItemType.IsCreatable.ToString

                    ' A versionable type gives two passes, labelled "CI Stem" and "CIV", each with
                    ' its own field definitions, rules, sections and display items. Other types
                    ' get a single pass with a blank ObjectType.
                    If zItemType.IsVersionable Then
                        DisplayItemType_ProcessFields(zDataTable,
                                                      zRowData,
                                                      "CI Stem",
                                                      zItemType,
                                                      zItemType.CIFields,
                                                      zItemType.CIFieldRules,
                                                      zItemType.CISections,
                                                      zItemType.CIDisplayItems
                                                     )
                        DisplayItemType_ProcessFields(zDataTable,
                                                      zRowData,
                                                      "CIV",
                                                      zItemType,
                                                      zItemType.CIVFields,
                                                      zItemType.CIVFieldRules,
                                                      zItemType.CIVSections,
                                                      zItemType.CIVDisplayItems
                                                     )
                    Else
                        DisplayItemType_ProcessFields(zDataTable,
                                                      zRowData,
                                                      "",
                                                      zItemType,
                                                      zItemType.CIFields,
                                                      zItemType.CIFieldRules,
                                                      zItemType.CISections,
                                                      zItemType.CIDisplayItems
                                                     )

                    End If

                End If

            Next

            ' The second argument is the key passed to Form_Grid along with the table.
            Form_Grid.Display(zDataTable, "DisplayItemReport")

        Catch ex As Exception

            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try
    End Sub

    ''' <summary>
    ''' Walks the sections in order and, within each section, the display items returned by
    ''' GetSubset_InSection with the All filter. For each item it works out the field type, the
    ''' range or link text and the field rules. It then fills the shared row buffer and adds it to
    ''' the grid at once. Section rules are worked out once per section and repeated on each of its
    ''' rows.
    ''' </summary>
    Public Sub DisplayItemType_ProcessFields(ByVal rzGridDataTable As Controls.Grid.GridDataTable,
                                             ByVal rzRowData As DisplayItemGridRowData,
                                             ByVal rstrCIObjType As String,
                                             ByVal rzItemType As ItemType,
                                             ByVal rzFieldDefs As FieldDefCollection,
                                             ByVal rzFieldRules As FieldRuleCollection,
                                             ByVal rzSections As FormSectionCollection,
                                             ByVal rzDisplayItems As FormDisplayItemCollection
                                            )
        ' Section counter, set to 1 for the first section. It is the thousands part of
        ' DisplayOrder.
        Dim lintSectionPos As Integer = 0


        For Each lzSection As FormSection In rzSections

            ' Item counter, reset for each section. It is the units part of DisplayOrder.
            Dim lintDisplayItemPos As Integer = 0

            lintSectionPos += 1

            ' Only non-empty expressions are added, each as a heading line followed by the
            ' expression in user-readable form.
            Dim zSectionRules As New Strings

            If lzSection.ReadOnlyExpressionString <> "" Then
                zSectionRules.Add("Read Only Expression:")
                zSectionRules.Add(lzSection.ReadOnlyExpressionUserReadable(rzItemType, gzSession.Cache))
            End If
            If lzSection.MandatoryExpressionString <> "" Then
                zSectionRules.Add("Mandatory Expression:")
                zSectionRules.Add(lzSection.MandatoryExpressionUserReadable(rzItemType, gzSession.Cache))
            End If

            For Each lzDisplayItem As FormDisplayItem In rzDisplayItems.GetSubset_InSection(lzSection.ID, eFDIFilterCriteria.All)

                lintDisplayItemPos += 1

                ' Per-item results start empty. Links and custom actions therefore get no field
                ' rules, and custom actions and inherited fields get no range.
                Dim lstrFieldType As String = ""
                Dim lstrRangeValidLinks As String = ""
                Dim zFieldRules As New Strings

                ' Cleared because the buffer is reused. Only the link branch and the
                ' found-field-def branch set a name.
                rzRowData.FieldDefName = ""

                ' For a link, the Range column shows each part as "Access | ListLink | Min / Max",
                ' in the same layout as the column header. Part 1 is left out for SelfField
                ' links, and Part 2 appears only for Normal links.
                If lzDisplayItem.DisplaysAValidLink Then
                    lstrFieldType = "Link"
                    ' A ValidLinkKey is built from the display item's ObjectID, and its ID is used
                    ' to fetch the valid link from the cache, with no existence check.
                    Dim zValidLinkKey As New ValidLinkKey(lzDisplayItem.ObjectID)
                    Dim lzValidLink As ValidLink
                    lzValidLink = gzSession.Cache.ValidLinks.Item(zValidLinkKey.ID)

                    lstrRangeValidLinks = ""
                    If Not lzValidLink.Part1 Is Nothing AndAlso lzValidLink.Type <> ValidLink.LinkType.SelfField Then
                        lstrRangeValidLinks += "Part 1 : "
                        lstrRangeValidLinks &= lzValidLink.Part1.AccessRequired.ToString & " | "
                        lstrRangeValidLinks &= lzValidLink.Part1.ListLink.ToString & " | "
                        lstrRangeValidLinks &= lzValidLink.Part1.MinLinks.ToString & " / " & lzValidLink.Part1.MaxLinks.ToString
                    End If
                    If Not lzValidLink.Part2 Is Nothing AndAlso lzValidLink.Type = ValidLink.LinkType.Normal Then
                        ' The four leading spaces separate Part 2 from Part 1 on the same line.
                        ' When Part 1 is left out, the text starts with those spaces.
                        lstrRangeValidLinks += "    Part 2 : "
                        lstrRangeValidLinks &= lzValidLink.Part2.AccessRequired.ToString & " | "
                        lstrRangeValidLinks &= lzValidLink.Part2.ListLink.ToString & " | "
                        lstrRangeValidLinks &= lzValidLink.Part2.MinLinks.ToString & " / " & lzValidLink.Part2.MaxLinks.ToString
                    End If
                    rzRowData.FieldDefName = lzValidLink.Name
                    ' The row colour shows the item kind: dark red for links, dark magenta for
                    ' custom actions, black for plain fields.
                    rzRowData.ForeColour = Drawing.Color.DarkRed


                ElseIf lzDisplayItem.DisplaysACustomAction Then
                    lstrFieldType = "Custom Action"
                    rzRowData.ForeColour = Drawing.Color.DarkMagenta
                Else

                    rzRowData.ForeColour = Drawing.Color.Black

                    ' A field found in the passed definition collection gives its name, type
                    ' description and range. A field not found there is reported as "Inherited
                    ' Field" with a blank name.
                    If rzFieldDefs.Exists(lzDisplayItem.ObjectID) Then

                        Dim lzFieldDef As FieldDef = rzFieldDefs.Item(lzDisplayItem.ObjectID)
                        rzRowData.FieldDefName = lzFieldDef.Name
                        lstrFieldType = lzFieldDef.GetFieldTypeDescription
                        If lzFieldDef.RangeLow <> "" Then
                            ' RangeLow is loaded into a Strings list and joined again with " | "
                            ' between entries.
                            Dim lzRangeValues As New Strings(lzFieldDef.RangeLow)
                            lstrRangeValidLinks &= lzRangeValues.ToString(" | ")
                        End If

                        If lzFieldDef.RangeHigh <> "" Then
                            ' RangeHigh follows a " - " separator. If RangeLow is empty, the range
                            ' text starts with " - ".
                            lstrRangeValidLinks &= " - " & lzFieldDef.RangeHigh
                        End If

                    Else
                        lstrFieldType = "Inherited Field"
                    End If

                    ' Field rules are looked up with the same display item ObjectID as the field
                    ' definition. Each non-empty rule part adds a heading line and its text.
                    If rzFieldRules.Exists(lzDisplayItem.ObjectID) Then
                        Dim lzFieldRule As FieldRule = rzFieldRules.Item(lzDisplayItem.ObjectID)

                        If lzFieldRule.ReadOnlyExpressionString <> "" Then
                            zFieldRules.Add("Read Only Expression:")
                            zFieldRules.Add(lzFieldRule.ReadOnlyExpressionUserReadable(rzItemType, gzSession.Cache))
                        End If
                        If lzFieldRule.MandatoryExpressionString <> "" Then
                            zFieldRules.Add("Mandatory Expression:")
                            zFieldRules.Add(lzFieldRule.MandatoryExpressionUserReadable(rzItemType, gzSession.Cache))
                        End If

                        ' Thresholds and conditional values are collections, rendered one per line
                        ' with ToStringCRLF.
                        If lzFieldRule.Thresholds.Count > 0 Then
                            zFieldRules.Add("Thresholds:")
                            zFieldRules.Add(lzFieldRule.ThresholdsUserReadable(rzItemType, gzSession.Cache).ToStringCRLF)
                        End If
                        If lzFieldRule.CrossFieldValidation <> "" Then
                            zFieldRules.Add("Cross Field Validation:")
                            zFieldRules.Add(lzFieldRule.CrossFieldValidationUserReadable(rzItemType, gzSession.Cache))
                        End If
                        If lzFieldRule.CrossFieldValidationMessageString <> "" Then
                            zFieldRules.Add("Cross Field Validation Message:")
                            zFieldRules.Add(lzFieldRule.CrossFieldValidationMessageString)
                        End If
                        If lzFieldRule.SimpleValidation <> "" Then
                            zFieldRules.Add("Simple Validation:")
                            zFieldRules.Add(lzFieldRule.SimpleValidation)
                        End If
                        If lzFieldRule.SimpleValidationMessageString <> "" Then
                            zFieldRules.Add("Simple Validation Message:")
                            zFieldRules.Add(lzFieldRule.SimpleValidationMessageString)
                        End If

                        If lzFieldRule.ConditionalValues.Count > 0 Then
                            zFieldRules.Add("Conditional Values:")
                            zFieldRules.Add(lzFieldRule.ConditionalValuesUserReadable(rzItemType, gzSession.Cache).ToStringCRLF)
                        End If

                    End If

                End If

                ' These assignments run for every branch, so each row carries its own section,
                ' label, type, format and range, even when the buffer is reused.
                rzRowData.ObjectType = rstrCIObjType

                rzRowData.Section = lzSection.Name
                rzRowData.SectionID = lzSection.ID
                rzRowData.SectionRules = zSectionRules.ToStringCRLF

                rzRowData.FieldID = lzDisplayItem.ObjectID
                rzRowData.FieldRules = zFieldRules.ToStringCRLF
                rzRowData.LabelText = lzDisplayItem.LabelText
                rzRowData.FieldType = lstrFieldType
                rzRowData.ControlFormat = lzDisplayItem.ControlFormat
                rzRowData.Range = lstrRangeValidLinks

                ' Gives section order first, then item order. The third item of the second section
                ' gets 2 * 1000 + 3 = 2003. The order holds only while a section has fewer than
                ' 1000 items.
                rzRowData.DisplayOrder = (lintSectionPos * 1000) + lintDisplayItemPos
                ' The row is written at once. Later reassignments of the buffer's fields replace
                ' its references and do not change the values already handed to the row.
                DisplayItemType_DataToGrid(rzGridDataTable, rzRowData)

            Next

        Next
    End Sub

    ''' <summary>
    ''' Adds one grid row, sets its text colour, and adds one cell per column key from the buffer. A
    ''' key that differs from the one used in AddColumn would put the value in a column the grid
    ''' does not define.
    ''' </summary>
    Private Sub DisplayItemType_DataToGrid(ByVal rzGridDataTable As Controls.Grid.GridDataTable,
                                           ByVal rzRowData As DisplayItemGridRowData)
        Dim zRow As Controls.Grid.GridDataRow

        zRow = rzGridDataTable.Add

        zRow.Appearance.ForeColour = rzRowData.ForeColour
        zRow.AddCell_FromValue("ObjectType", rzRowData.ObjectType)
        zRow.AddCell_FromValue("Type", rzRowData.Type)
        zRow.AddCell_FromValue("TypeID", rzRowData.TypeID)
        zRow.AddCell_FromValue("DisplayOrder", rzRowData.DisplayOrder)
        zRow.AddCell_FromValue("Creatable", rzRowData.Creatable)
        zRow.AddCell_FromValue("Section", rzRowData.Section)
        zRow.AddCell_FromValue("SectionID", rzRowData.SectionID)
        zRow.AddCell_FromValue("SectionRules", rzRowData.SectionRules)
        zRow.AddCell_FromValue("LabelText", rzRowData.LabelText)
        zRow.AddCell_FromValue("FieldDefName", rzRowData.FieldDefName)
        zRow.AddCell_FromValue("FieldID", rzRowData.FieldID)
        zRow.AddCell_FromValue("FieldType", rzRowData.FieldType)
        zRow.AddCell_FromValue("Field Rules", rzRowData.FieldRules)
        zRow.AddCell_FromValue("ControlFormat", rzRowData.ControlFormat)
        zRow.AddCell_FromValue("Range", rzRowData.Range)

    End Sub

    ''' <summary>
    ''' Writes a delimited text listing of each item type's stem and version display items, one line
    ''' per item. The delimiter is asked for before the file is opened.
    ''' </summary>
    Public Sub DisplayItemTypeFormDisplayItemsReport()
        Dim zAdminReportSW As New AdminReportStreamWriter

        ' Trim is applied to the input, so " , " becomes "," and a reply of only spaces counts as
        ' blank. InputBox returns an empty string when cancelled, so Cancel also falls back to a
        ' tab.
        Dim lstrReportDelimiter As String = InputBox("Select field delimiter - leave blank for 'Tab'", "Select delimiter").Trim
        If lstrReportDelimiter = "" Then
            lstrReportDelimiter = vbTab
        End If

        Try

            zAdminReportSW.OpenReport("Item Type FDI Report", "Item Type Display Item Report", "txt")
            Dim zSorted As New Strings
            Dim zReverseSort As New KeyedCollection

            For lintPos As Integer = 1 To gzSession.Cache.CITypes.Count
                zSorted.Add(gzSession.Cache.CITypes(lintPos).ObjectID)
                zReverseSort.Add(gzSession.Cache.CITypes(lintPos).ObjectID, gzSession.Cache.CITypes(lintPos).Name)
                ' The keyed collection is sorted with KeyCI after each Add, and the loop below
                ' takes its item types from it in that order.
                zReverseSort.SortByKey(KeyedCollectionBase.ge_CollectionKeyType.KeyCI, False)
            Next

            zSorted.Sort()

            ' Each enumerated value is used directly as the index into CITypes to fetch the item
            ' type.
            For Each lstrItemTypeName As String In zReverseSort

                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine("".PadRight(100, Convert.ToChar("_")))
                zAdminReportSW.WriteLine("")

                Dim zItemType As ItemType = gzSession.Cache.CITypes(lstrItemTypeName)

                zAdminReportSW.WriteLine(mstrTab1 & "Item Type : " & zItemType.Name & "    (" & zItemType.ObjectID & ")")

                Dim lstrFieldType As String = ""
                Dim lstrRangeValidLinks As String = ""

                ' Heading lines start with a tab, while data lines start with the section name.
                ' Each data line has six fields: section, label, field type, object ID, control
                ' format and range. With a comma delimiter it reads
                ' "Section,Label,Type,ID,Format,Range".
                zAdminReportSW.WriteLine(mstrVBTab1 & "CI Fields")
                For Each lzSection As FormSection In zItemType.CISections
                    For Each lzDisplayItem As FormDisplayItem In zItemType.CIDisplayItems.GetSubset_InSection(lzSection.ID, eFDIFilterCriteria.All)

                        Dim zFieldDefs As FieldDefCollection = zItemType.CIFields

                        lstrFieldType = ""
                        lstrRangeValidLinks = ""

                        ' In this report links and custom actions get only a field type, with no
                        ' link detail and no range.
                        If lzDisplayItem.DisplaysAValidLink Then
                            lstrFieldType = "Link"

                        ElseIf lzDisplayItem.DisplaysACustomAction Then
                            lstrFieldType = "Custom Action"

                        ElseIf zFieldDefs.Exists(lzDisplayItem.ObjectID) Then
                            Dim lzFieldDef As FieldDef = zFieldDefs.Item(lzDisplayItem.ObjectID)
                            lstrFieldType = lzFieldDef.GetFieldTypeDescription
                            If lzFieldDef.RangeLow <> "" Then
                                ' Commas in RangeLow become " | ", and a tab is always appended
                                ' before RangeHigh, whatever delimiter was chosen. With RangeLow
                                ' "1" and RangeHigh "9" the range field is "1", a tab, then "9".
                                ' With a tab delimiter that spreads the range over two columns.
                                lstrRangeValidLinks &= lzFieldDef.RangeLow.Replace(",", " | ") & vbTab
                            End If
                            If lzFieldDef.RangeHigh <> "" Then
                                lstrRangeValidLinks &= lzFieldDef.RangeHigh
                            End If
                        Else
                            lstrFieldType = "Inherited Field"
                        End If

                        zAdminReportSW.WriteLine(lzSection.Name & lstrReportDelimiter & lzDisplayItem.LabelText & lstrReportDelimiter & lstrFieldType & lstrReportDelimiter & lzDisplayItem.ObjectID & lstrReportDelimiter & lzDisplayItem.ControlFormat & lstrReportDelimiter & lstrRangeValidLinks)
                    Next

                Next

                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine(mstrVBTab1 & "Version Fields")
                ' The version half repeats the stem logic over the version sections, display items
                ' and field definitions.
                For Each lzSection As FormSection In zItemType.CIVSections
                    For Each lzDisplayItem As FormDisplayItem In zItemType.CIVDisplayItems.GetSubset_InSection(lzSection.ID, eFDIFilterCriteria.All)

                        Dim zFieldDefs As FieldDefCollection = zItemType.CIVFields

                        lstrFieldType = ""
                        lstrRangeValidLinks = ""

                        If lzDisplayItem.DisplaysAValidLink Then
                            lstrFieldType = "Link"

                        ElseIf lzDisplayItem.DisplaysACustomAction Then
                            lstrFieldType = "Custom Action"

                        ElseIf zFieldDefs.Exists(lzDisplayItem.ObjectID) Then
                            Dim lzFieldDef As FieldDef = zFieldDefs.Item(lzDisplayItem.ObjectID)
                            ' Unlike the CI rows above, RangeLow keeps its commas, and a
                            ' non-empty range is prefixed with "Range: ".
                            lstrFieldType = lzFieldDef.GetFieldTypeDescription
                            If lzFieldDef.RangeLow <> "" Then
                                lstrRangeValidLinks &= lzFieldDef.RangeLow & vbTab
                            End If
                            If lzFieldDef.RangeHigh <> "" Then
                                lstrRangeValidLinks &= lzFieldDef.RangeHigh
                            End If
                            If lstrRangeValidLinks <> "" Then lstrRangeValidLinks = "Range: " & lstrRangeValidLinks
                        Else
                            lstrFieldType = "Inherited Field"
                        End If

                        ' Same six-field layout as the stem lines, so both halves can be read into
                        ' one table.
                        zAdminReportSW.WriteLine(lzSection.Name & lstrReportDelimiter & lzDisplayItem.LabelText & lstrReportDelimiter & lstrFieldType & lstrReportDelimiter & lzDisplayItem.ObjectID & lstrReportDelimiter & lzDisplayItem.ControlFormat & lstrReportDelimiter & lstrRangeValidLinks)
                    Next
                Next

            Next

            zAdminReportSW.WriteLine("")
            zAdminReportSW.WriteLine("End of Report")

        Catch ex As Exception

            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

            zAdminReportSW.WriteLine("")
            zAdminReportSW.WriteLine("Abnormal Report Termination")

        Finally
            zAdminReportSW.CloseAndView()
        End Try

    End Sub

    ''' <summary>
    ''' Writes Visual Basic source text for each item type, ready to be pasted into plugin code. It
    ''' produces constants for the type, its fields, its valid links and its lifecycle statuses. It
    ''' then writes a GridDefinition function and row-loading code that refer to those constants.
    ''' Lines meant as comments in the generated source start with an apostrophe.
    ''' </summary>
    Public Sub DisplayItemTypePlugInHelperReport()
        Dim zAdminReportSW As New AdminReportStreamWriter

        Try

            zAdminReportSW.OpenReport("Item Type Grid Skeleton Code Report", "Item Type Skeleton Code Report", "txt")
            Dim zSorted As New Strings
            Dim zReverseSort As New KeyedCollection

            For lintPos As Integer = 1 To gzSession.Cache.CITypes.Count
                zSorted.Add(gzSession.Cache.CITypes(lintPos).ObjectID)
                zReverseSort.Add(gzSession.Cache.CITypes(lintPos).ObjectID, gzSession.Cache.CITypes(lintPos).Name)
                zReverseSort.SortByKey(KeyedCollectionBase.ge_CollectionKeyType.KeyCI, False)
            Next

            zSorted.Sort()

            For Each lstrItemTypeName As String In zReverseSort

                zAdminReportSW.WriteLine("'")
                zAdminReportSW.WriteLine("'".PadRight(100, Convert.ToChar("_")))
                zAdminReportSW.WriteLine("'")

                Dim zItemType As ItemType = gzSession.Cache.CITypes(lstrItemTypeName)

                ' Comment prefix naming the item type, used on each section heading of the
                ' generated source.
                Dim lstrPrefix As String = "'" & mstrTab1 & "(ItemType : " & zItemType.Name & ")    "
                zAdminReportSW.WriteLine("'" & mstrTab1 & "Item Type : " & zItemType.Name & "    (" & zItemType.ObjectID & ")")

                ' These prefixes start the constant names. The text "<TYPE>" is written into each
                ' name unchanged.
                Dim lstrFieldPrefix As String = "gcstr_FLD_<TYPE>_"
                Dim lstrItemTypePrefix As String = "gcstr_TYP_<TYPE>_"
                Dim lstrValidLinkPrefix As String = "gcstr_VLK_<TYPE>_"
                Dim lstrStatusPrefix As String = "gcstr_STA_<TYPE>_"

                ' lzFields and lzValidLinks are not reset between the stem and version passes.
                ' AddIfNotPresent keeps one copy of each variable name across both passes for the
                ' grid code.
                Dim lzFields As New Strings
                Dim lzValidLinks As New Strings

                ' These lists hold the Const declaration lines of one pass and are replaced before
                ' the version pass. Add does not remove repeats, so two items with the same name
                ' give two declarations.
                Dim lzCIFields As New Strings
                Dim lzCIValidLinks As New Strings
                Dim lzCIVFields As New Strings
                Dim lzCIVValidLinks As New Strings

                ' The grid code below looks entries up by variable name to get the column caption,
                ' so each AddReplace call stores the label under the variable name. A later item
                ' with the same variable name replaces the caption.
                Dim zColumns As New KeyedCollection

                ' ==========================================================================
                ' CI Fields etc
                ' ==========================================================================
                '
                zAdminReportSW.WriteLine("'_________________________________________________________________________")
                zAdminReportSW.WriteLine(lstrPrefix & " Fields")
                zAdminReportSW.WriteLine("'_________________________________________________________________________")

                ' Spaces are removed from the type name: "Server Rack" gives
                ' gcstr_TYP_<TYPE>_ServerRack.
                zAdminReportSW.WriteLine("Public Const " & lstrItemTypePrefix & zItemType.Name.Replace(" ", "") & " as string = """ & zItemType.ObjectID & """")


                zAdminReportSW.WriteLine("")
                lzCIFields = New Strings
                lzCIValidLinks = New Strings

                For Each lzDisplayItem As FormDisplayItem In zItemType.CIDisplayItems

                    Dim lzFieldDefs As FieldDefCollection = zItemType.CIFields

                    Dim lstrPrefix2 As String = "CI_"

                    If lzDisplayItem.DisplaysAValidLink Then
                        ' The link constant name is the label with spaces and "&" removed: "Owner
                        ' & Site" gives gcstr_VLK_<TYPE>_CI_OwnerSite. Its value is the display
                        ' item's ObjectID.
                        Dim lstrVariableName As String = lstrValidLinkPrefix & lstrPrefix2 & lzDisplayItem.LabelText.Replace(" ", "").Replace("&", "")
                        lzValidLinks.AddIfNotPresent(lstrVariableName)
                        zColumns.AddReplace(lzDisplayItem.LabelText, lstrVariableName)
                        lzCIValidLinks.Add("Public Const " & lstrVariableName & " As String = """ & lzDisplayItem.ObjectID & """")

                    ElseIf lzDisplayItem.DisplaysACustomAction Then


                    Else
                        Dim lstrVariableName As String = ""
                        ' Stem fields use the field definition name when it is found in the stem
                        ' fields, and the label otherwise. The version pass below always uses the
                        ' label.
                        If lzFieldDefs.Exists(lzDisplayItem.ObjectID) Then
                            lstrVariableName = lstrFieldPrefix & lstrPrefix2 & lzFieldDefs(lzDisplayItem.ObjectID).Name.Replace(" ", "").Replace("&", "")
                        Else
                            lstrVariableName = lstrFieldPrefix & lstrPrefix2 & lzDisplayItem.LabelText.Replace(" ", "").Replace("&", "")
                        End If
                        lzFields.AddIfNotPresent(lstrVariableName)
                        zColumns.AddReplace(lzDisplayItem.LabelText, lstrVariableName)
                        lzCIFields.Add("Public Const " & lstrVariableName & " As String = """ & lzDisplayItem.ObjectID & """")

                    End If

                Next
                zAdminReportSW.WriteLine(lstrPrefix & "CI Fields")
                zAdminReportSW.WriteLine("")
                ' ToStringCRLF writes the collected declarations as consecutive lines.
                zAdminReportSW.WriteLine(lzCIFields.ToStringCRLF)
                zAdminReportSW.WriteLine("")


                zAdminReportSW.WriteLine(lstrPrefix & "CI Valid Links")
                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine(lzCIValidLinks.ToStringCRLF)
                zAdminReportSW.WriteLine("")

                ' ==========================================================================
                ' Versionable Fields etc
                ' ==========================================================================
                '
                lzCIFields = New Strings
                lzCIValidLinks = New Strings

                For Each lzDisplayItem As FormDisplayItem In zItemType.CIVDisplayItems

                    Dim lzFieldDefs As FieldDefCollection = zItemType.CIVFields

                    Dim lstrPrefix2 As String = "CIV_"

                    If lzDisplayItem.DisplaysAValidLink Then
                        Dim lstrVariableName As String = lstrValidLinkPrefix & lstrPrefix2 & lzDisplayItem.LabelText.Replace(" ", "").Replace("&", "")
                        lzValidLinks.AddIfNotPresent(lstrVariableName)
                        zColumns.AddReplace(lzDisplayItem.LabelText, lstrVariableName)
                        lzCIValidLinks.Add("Public Const " & lstrVariableName & " As String = """ & lzDisplayItem.ObjectID & """")

                    ElseIf lzDisplayItem.DisplaysACustomAction Then

                    Else
                        Dim lstrVariableName As String = lstrFieldPrefix & lstrPrefix2 & lzDisplayItem.LabelText.Replace(" ", "").Replace("&", "")
                        lzFields.AddIfNotPresent(lstrVariableName)
                        zColumns.AddReplace(lzDisplayItem.LabelText, lstrVariableName)
                        lzCIFields.Add("Public Const " & lstrVariableName & " As String = """ & lzDisplayItem.ObjectID & """")

                    End If

                Next
                zAdminReportSW.WriteLine(lstrPrefix & "Version Fields")
                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine(lzCIFields.ToStringCRLF)
                zAdminReportSW.WriteLine("")

                zAdminReportSW.WriteLine(lstrPrefix & "Version Valid Links")
                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine(lzCIValidLinks.ToStringCRLF)
                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine("")

                ' =============================================================================
                ' Statuses
                ' =============================================================================
                '
                zAdminReportSW.WriteLine(lstrPrefix & "Statuses")
                zAdminReportSW.WriteLine("")

                ' The Exists check also covers types with an empty lifecycle ID, which get no
                ' status constants.
                If gzSession.Cache.LifeCycles.Exists(zItemType.LifeCycleObjectId) Then

                    Dim zLifeCycle As LifeCycle = gzSession.Cache.LifeCycles(zItemType.LifeCycleObjectId)

                    For Each lzStatus As Status In zLifeCycle.GetAllStatuses(gzSession.Cache)
                        ' Status names have spaces replaced with underscores rather than removed:
                        ' "In Service" gives gcstr_STA_<TYPE>_In_Service.
                        zAdminReportSW.WriteLine("Public Const " & lstrStatusPrefix & lzStatus.Name.Replace(" ", "_") & " As String = """ & lzStatus.ObjectID & """")
                    Next

                    zAdminReportSW.WriteLine("")
                End If

                ' ==========================================================================
                ' Grid Load Code
                ' ==========================================================================
                '
                zAdminReportSW.WriteLine("")
                ' From here the text is fixed example code. It is the same for every type apart
                ' from the column and cell lines built from the collected variable names.
                zAdminReportSW.WriteLine("' Define the Grid structure - columns etc")
                zAdminReportSW.WriteLine("Dim zGridDefinition As GridDefinition = SetUpGridDefinition()")
                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine("Private Shared Function SetUpGridDefinition() As GridClasses.GridDefinition")

                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine("Dim zGridDefinition As New GridDefinition")
                zAdminReportSW.WriteLine("zGridDefinition.Title = ""My Title""")
                zAdminReportSW.WriteLine("zGridDefinition.FormTitle = ""Form Title""")
                zAdminReportSW.WriteLine("zGridDefinition.RowSizingAutoMaxLines = 2")

                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine("Dim zCol As GridColumn")
                zAdminReportSW.WriteLine("zCol = zGridDefinition.GridColumns.AddColumn(gcstr_FLD_CINAME, ""Name"")")
                zAdminReportSW.WriteLine("zCol.ColumnType = GridColumn.GridColumnType.Date")
                zAdminReportSW.WriteLine("zCol.ColumnType = GridColumn.GridColumnType.Link")
                zAdminReportSW.WriteLine("zCol.BackColour = System.Drawing.Color.Yellow")
                zAdminReportSW.WriteLine("zCol.MultiLine = True")
                zAdminReportSW.WriteLine("")

                ' One AddColumn line per distinct variable name, with the caption taken from
                ' zColumns under that name.
                For Each lstrItem As String In lzFields
                    zAdminReportSW.WriteLine("zCol = zGridDefinition.GridColumns.AddColumn(" & lstrItem & ", """ & zColumns.Item(lstrItem).ToString & """)")
                Next
                For Each lstrItem As String In lzValidLinks
                    zAdminReportSW.WriteLine("zCol = zGridDefinition.GridColumns.AddColumn(" & lstrItem & ", """ & zColumns.Item(lstrItem).ToString & """)")
                Next
                For Each lstrItem As String In lzCIVFields
                    zAdminReportSW.WriteLine("zCol = zGridDefinition.GridColumns.AddColumn(" & lstrItem & ", """ & zColumns.Item(lstrItem).ToString & """)")
                Next
                For Each lstrItem As String In lzCIVValidLinks
                    zAdminReportSW.WriteLine("zCol = zGridDefinition.GridColumns.AddColumn(" & lstrItem & ", """ & zColumns.Item(lstrItem).ToString & """)")
                Next

                ' In the generated code this statement applies to the last column added above it.
                zAdminReportSW.WriteLine("zCol.Width = 0")
                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine("Return zGridDefinition")
                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine("End Function")
                zAdminReportSW.WriteLine("")

                zAdminReportSW.WriteLine("' Define the Data Grid")
                zAdminReportSW.WriteLine("' Create somewhere to hold the data")
                zAdminReportSW.WriteLine("Dim zGridDataTable As New GridDataTable(zGridDefinition)")
                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine("' Populate the DataTable...")
                zAdminReportSW.WriteLine("Dim zRow As GridDataRow")
                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine("' Now to create a new row")
                zAdminReportSW.WriteLine("zRow = zGridDataTable.Add()")
                ' The generated row code uses AddCell_FromLiveObject for field constants and
                ' AddCell_ItemLookup for link constants.
                zAdminReportSW.WriteLine("zRow.AddCell_ItemLookup(gcstr_FLD_CINAME, zLiveObject.CIName, zLiveObject.ObjectID)")


                zAdminReportSW.WriteLine("zRow.AddCell_FromLiveObject(gcstr_FLD_CISTATUS, zLiveObject)")
                zAdminReportSW.WriteLine("")

                ' CI Fields
                zAdminReportSW.WriteLine("' CI Fields")
                For Each lstrItem As String In lzFields
                    zAdminReportSW.WriteLine("zRow.AddCell_FromLiveObject(" & lstrItem & ", zLiveObject)")
                Next
                ' CI Valid Links
                For Each lstrItem As String In lzValidLinks
                    zAdminReportSW.WriteLine("zRow.AddCell_ItemLookup(" & lstrItem & ", zLiveObject.ToString, zLiveObject.ObjectID)")
                Next
                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine("")

                ' CIV Fields
                zAdminReportSW.WriteLine("' CIV Fields")
                For Each lstrItem As String In lzCIVFields
                    zAdminReportSW.WriteLine("zRow.AddCell_FromLiveObject(" & lstrItem & ", zLiveObject)")
                Next
                ' CIV Valid Links
                For Each lstrItem As String In lzCIVValidLinks
                    zAdminReportSW.WriteLine("zRow.AddCell_ItemLookup(" & lstrItem & ", zLiveObject.ToString, zLiveObject.ObjectID)")
                Next
                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine("' Now load the Grid with the definitions & data")
                zAdminReportSW.WriteLine("Form_Grid.Display(zGridDefinition, zGridDataTable)")
                zAdminReportSW.WriteLine("")
                zAdminReportSW.WriteLine("")

            Next

            ' Written once, after the last item type's block.
            zAdminReportSW.WriteLine("")
            zAdminReportSW.WriteLine("End of Report")

        Catch ex As Exception

            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

            zAdminReportSW.WriteLine("")
            zAdminReportSW.WriteLine("Abnormal Report Termination")

        Finally
            zAdminReportSW.CloseAndView()
        End Try

    End Sub

    ' --------------------------------------------------------------------------------------------
    ' Report utility
    ' --------------------------------------------------------------------------------------------

    ''' <summary>
    ''' This class will do a streamwriter thing.... it will open a report file ready to have the 
    ''' report written to it.  When the report is complete the file is closed and viewed
    ''' </summary>
    ''' <remarks></remarks>
    Private Class AdminReportStreamWriter
        Implements IDisposable

        ''' <summary>
        ''' Full path of the temporary report file. OpenReport sets it, and CloseAndView opens it.
        ''' </summary>
        Private m_strReportFile As String
        ''' <summary>
        ''' Nothing until OpenReport runs, so calling WriteLine or CloseAndView first fails on a
        ''' null stream.
        ''' </summary>
        Private m_sw As StreamWriter

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The temporary file name comes from a folder label and a report-specific prefix. The
        ''' StreamWriter opened on that path creates or overwrites the file. The header is written
        ''' only when the extension is "txt", compared without regard to case.
        ''' </summary>
        Public Sub OpenReport(ByVal rstrFileName As String, ByVal rstrTitle As String, ByVal rstrExt As String)
            m_strReportFile = CimeraCommonFunctions.GetCimeraTempFileName("Admin Metadata Reports", "Cimera Admin-" & rstrFileName, rstrExt)
            m_sw = New StreamWriter(m_strReportFile)
            If rstrExt.ToUpper = "TXT" Then
                WriteLine("")
                WriteLine("Example Vendor Ltd      : " & rstrTitle)
                ' The current date and time are converted to text with the machine's current
                ' culture format.
                WriteLine("Report Performed on     : " & System.DateTime.Now)
                WriteLine("On Database             : " & gzSession.CimeraDb.DBID)
                WriteLine("By                      : " & gzSession.User.FullName & "  (" & gzSession.User.Userid & ")")
                ' The header records the file's own path, so a printed or saved copy shows where
                ' it came from.
                WriteLine("Report File             : " & m_strReportFile)
                WriteLine("")
            End If
        End Sub

        ''' <summary>
        ''' Writes straight to the open stream. Each call adds one line terminator after the text.
        ''' </summary>
        Public Sub WriteLine(rstrString As String)
            m_sw.WriteLine(rstrString)
        End Sub

        ''' <summary>
        ''' Close flushes buffered text to disk, so it must come before the file is opened for
        ''' viewing. Any failure in either step is swallowed and the report is simply not shown.
        ''' </summary>
        Public Sub CloseAndView()
            Try
                m_sw.Close()
                CimeraCommonFunctions.CimeraOpenFile(m_strReportFile)
            Catch ex As Exception
                ' If we get here we just don't view the report
            End Try
        End Sub


#Region " IDisposable Support "
        ' To detect redundant calls
        Private disposedValue As Boolean

        ' IDisposable
        Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
            ' Disposes the stream only when called through Dispose() and only once. disposedValue
            ' makes later calls do nothing.
            If Not Me.disposedValue Then
                If disposing Then
                    If Not m_sw Is Nothing Then m_sw.Dispose()
                End If
            End If
            Me.disposedValue = True
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' Builds a DataTable describing valid links. For every pair of a Part 1 type and a Part 2
    ''' type, it adds two rows, forward and backward. The Part 1 types are each criterion's declared
    ''' type plus its descendants, and the Part 2 types are found the same way. A single
    ''' ValidLinkReportLine is filled step by step and copied into rows.
    ''' </summary>
    Public Class ValidLinksReportToDataTable
        Implements IDisposable

        ''' <summary>
        ''' Every column is added by name alone, which gives the DataTable its default String column
        ''' type. The table is returned to the caller while this wrapper is not disposed, so the
        ''' table stays usable.
        ''' </summary>
        Private mdtResults As New DataTable

        ''' <summary>
        ''' Mutable buffer shared through one link's processing. ProcessValidLink fills the link and
        ''' Part 1 fields, ProcessValidLinkPart2 fills the Part 2 fields, and VLKLineToDataTable
        ''' copies the current state into two rows.
        ''' </summary>
        Private Class ValidLinkReportLine

            Public ValidLinkObjID As String
            Public ValidLinkName As String
            Public LinkDetails As String
            Public Part1Inherited As String
            Public Part1TypeID As String
            Public Part1TypeName As String
            ''' <summary>
            ''' The whole criterion is kept so later steps can read its CIObjType for the object
            ''' type column and the SQL labels.
            ''' </summary>
            Public Part1ObjType As ValidTypeCriteria
            Public Part2Inherited As String
            Public Part2TypeID As String
            Public Part2TypeName As String
            Public Part2ObjType As ValidTypeCriteria
            Public ReportDb_Part1Table As String
            Public ReportDb_Part1View As String
            Public ReportDb_Part2Table As String
            Public ReportDb_Part2View As String
            Public ReportDb_LinkTable As String
            Public ReportDb_LinkView As String
            Public ReportDb_ExampleSelectSQL As String
            Public Link As Link

        End Class

        ''' <summary>
        ''' Column names, also used as the row keys. In backward rows the Part 1 and Part 2 columns
        ''' hold the swapped values.
        ''' </summary>
        Private Const cstrPart1Type As String = "Part1Type"
        Private Const cstrPart2Type As String = "Part2Type"
        Private Const cstrVLKName As String = "VLK Name"
        Private Const cstrDir As String = "Dir"
        Private Const cstrPart1Inherited As String = "Part1Inherited"
        Private Const cstrPart1ObjType As String = "Part1ObjType"
        Private Const cstrPart2Inherited As String = "Part2Inherited"
        Private Const cstrPart2ObjType As String = "Part2ObjType"
        Private Const cstrLink As String = "Link"
        Private Const cstrValidLinkID As String = "ValidLink ID"
        Private Const cstrPart1TypeID As String = "Part1TypeID"
        Private Const cstrPart2TypeID As String = "Part2TypeID"

        Private Const cstrReportDb_Part1Table As String = "Reporting DB Part1 Table"
        Private Const cstrReportDb_Part1View As String = "Reporting DB Part1 View"
        Private Const cstrReportDb_Part2Table As String = "Reporting DB Part2 Table"
        Private Const cstrReportDb_Part2View As String = "Reporting DB Part2 View"
        ''' <summary>
        ''' One column holds both names as "table / view".
        ''' </summary>
        Private Const cstrReportDb_LinkTableAndView As String = "Reporting DB Link Table and View"
        Private Const cstrReportDb_ExampleSelectSQL As String = "Reporting DB Example SELECT SQL"

        ''' <summary>
        ''' Processes every cached valid link into one table. ProcessValidLink returns a non-zero
        ''' value only after catching and showing an error. Processing then stops, and the rows
        ''' gathered so far are returned.
        ''' </summary>
        Public Shared Function GenerateDataTable(ByVal rblnCreatableTypesOnly As Boolean) As DataTable
            Dim zVLKList As New ValidLinksReportToDataTable
            zVLKList.InitializeDataTable()

            For Each lzVLK As ValidLink In CimeraGlobal.gzSession.Cache.ValidLinks
                If zVLKList.ProcessValidLink(lzVLK.ObjectID, rblnCreatableTypesOnly) > 0 Then
                    Exit For
                End If
            Next

            Return zVLKList.mdtResults

        End Function
        ''' <summary>
        ''' Single-link version. The return code is not checked, so after an error the table holds
        ''' whatever rows were added before it.
        ''' </summary>
        Public Shared Function GenerateDataTable(ByVal rstrValidLinkID As String, ByVal rblnCreatableTypesOnly As Boolean) As DataTable
            Dim zVLKList As New ValidLinksReportToDataTable
            zVLKList.InitializeDataTable()

            zVLKList.ProcessValidLink(rstrValidLinkID, rblnCreatableTypesOnly)

            Return zVLKList.mdtResults

        End Function

        ''' <summary>
        ''' The order of these calls sets the column order shown in the grid. It must run before any
        ''' row is created.
        ''' </summary>
        Private Sub InitializeDataTable()
            mdtResults.Columns.Add(cstrPart1Type)
            mdtResults.Columns.Add(cstrPart2Type)
            mdtResults.Columns.Add(cstrVLKName)
            mdtResults.Columns.Add(cstrDir)
            mdtResults.Columns.Add(cstrPart1Inherited)
            mdtResults.Columns.Add(cstrPart1ObjType)
            mdtResults.Columns.Add(cstrPart2Inherited)
            mdtResults.Columns.Add(cstrPart2ObjType)
            mdtResults.Columns.Add(cstrLink)
            mdtResults.Columns.Add(cstrValidLinkID)
            mdtResults.Columns.Add(cstrPart1TypeID)
            mdtResults.Columns.Add(cstrPart2TypeID)

            mdtResults.Columns.Add(cstrReportDb_Part1Table)
            mdtResults.Columns.Add(cstrReportDb_Part1View)
            mdtResults.Columns.Add(cstrReportDb_Part2Table)
            mdtResults.Columns.Add(cstrReportDb_Part2View)
            mdtResults.Columns.Add(cstrReportDb_LinkTableAndView)
            mdtResults.Columns.Add(cstrReportDb_ExampleSelectSQL)


        End Sub
        ''' <summary>
        ''' For each Part 1 criterion, handles the declared type first, then each of its
        ''' descendants, and calls ProcessValidLinkPart2 for each type that passes the filter. If
        ''' criterion A has descendants B and C, and Part 2 has X with no descendants, the result is
        ''' six rows: A, B and C each paired with X, forward and backward. Part1Inherited is blank
        ''' for the A rows and "A" for the B and C rows. Returns 0 on success or 8 after showing an
        ''' error.
        ''' </summary>
        Private Function ProcessValidLink(ByRef rstrValidLinkID As String, ByVal rblnCreatableTypesOnly As Boolean) As Integer
            Try

                Dim lzValidLinkReportLine As ValidLinkReportLine
                Dim lzValidLink As ValidLink
                Dim lzLink As Link

                lzValidLinkReportLine = New ValidLinkReportLine

                lzValidLink = gzSession.Cache.ValidLinks(rstrValidLinkID)
                lzValidLinkReportLine.ValidLinkObjID = lzValidLink.ObjectID
                lzValidLinkReportLine.ValidLinkName = lzValidLink.Name
                lzValidLinkReportLine.ReportDb_LinkTable = lzValidLink.ReportingDbTableName
                lzValidLinkReportLine.ReportDb_LinkView = lzValidLink.ReportingDbViewName

                lzLink = gzSession.Cache.Links(lzValidLink.LinkObjectID)
                ' Link details read as Name (ID) "forward text" / "backward text" (type).
                ' TrimStart removes any leading lowercase "e" characters from the enum name.
                lzValidLinkReportLine.LinkDetails = lzLink.Name & " (" & lzLink.ObjectID & ") """ & lzLink.ForwardText & """ / """ & lzLink.BackwardText & """ (" & lzLink.Type.ToString.TrimStart("e"c) & ")"
                lzValidLinkReportLine.Link = lzLink

                ' Part 1 criteria come from Part1 here. ProcessValidLinkPart2 takes its criteria
                ' from TargetPart(Forward).
                Dim zValidLinksPart1 As ValidLinkTypes = lzValidLink.Part1.ValidLinkTypes
                For lintPart1 As Integer = 0 To zValidLinksPart1.Count - 1

                    Dim zVLTC As ValidTypeCriteria = zValidLinksPart1.Item(lintPart1)
                    Dim lstrPart1TypeID As String = zVLTC.CITypeID
                    Dim lzVLKPart1Type As ItemType = gzSession.Cache.CITypes(lstrPart1TypeID)

                    ' Set before the filter, so rows for descendants still carry this criterion
                    ' even when the declared type itself is skipped.
                    lzValidLinkReportLine.Part1ObjType = zVLTC
                    ' When creatable-only is set, a non-creatable declared type produces no rows
                    ' of its own, but its descendants are still checked one by one below.
                    If lzVLKPart1Type.IsCreatable OrElse rblnCreatableTypesOnly = False Then
                        lzValidLinkReportLine.Part1Inherited = ""
                        lzValidLinkReportLine.Part1TypeID = lzVLKPart1Type.ObjectID
                        lzValidLinkReportLine.Part1TypeName = lzVLKPart1Type.Name
                        If zVLTC.CIObjType = CIObject.CIObjectType.Version Then
                            ' Version criteria use the versionable reporting table and view names.
                            ' Any other object type uses the plain names.
                            lzValidLinkReportLine.ReportDb_Part1Table = lzVLKPart1Type.ReportingDbTableNameVersionable
                            lzValidLinkReportLine.ReportDb_Part1View = lzVLKPart1Type.ReportingDbViewNameVersionable
                        Else
                            lzValidLinkReportLine.ReportDb_Part1Table = lzVLKPart1Type.ReportingDbTableName
                            lzValidLinkReportLine.ReportDb_Part1View = lzVLKPart1Type.ReportingDbViewName
                        End If
                        ProcessValidLinkPart2(lzValidLink, rblnCreatableTypesOnly, lzValidLinkReportLine)
                    End If

                    ' Every row added from here on belongs to a descendant, and this column names
                    ' the declared type it inherits the criterion from.
                    lzValidLinkReportLine.Part1Inherited = lzVLKPart1Type.Name

                    Dim lzDescendents As KeyList = gzSession.Cache.CITypes.GetDescendents(zVLTC.CITypeID)
                    For Each lstrOtherItemTypeID As String In lzDescendents
                        ' Skips the declared type if the descendant list includes it, so that type
                        ' is not processed a second time.
                        If lstrPart1TypeID <> lstrOtherItemTypeID Then
                            Dim lzOtherItemType As ItemType = gzSession.Cache.CITypes(lstrOtherItemTypeID)
                            If lzOtherItemType.IsCreatable OrElse rblnCreatableTypesOnly = False Then
                                lzValidLinkReportLine.Part1TypeID = lzOtherItemType.ObjectID
                                lzValidLinkReportLine.Part1TypeName = lzOtherItemType.Name
                                If zVLTC.CIObjType = CIObject.CIObjectType.Version Then
                                    lzValidLinkReportLine.ReportDb_Part1Table = lzOtherItemType.ReportingDbTableNameVersionable
                                    lzValidLinkReportLine.ReportDb_Part1View = lzOtherItemType.ReportingDbViewNameVersionable
                                Else
                                    lzValidLinkReportLine.ReportDb_Part1Table = lzOtherItemType.ReportingDbTableName
                                    lzValidLinkReportLine.ReportDb_Part1View = lzOtherItemType.ReportingDbViewName
                                End If
                                ProcessValidLinkPart2(lzValidLink, rblnCreatableTypesOnly, lzValidLinkReportLine)
                            End If
                        End If
                    Next

                Next

                Return 0

            Catch ex As Exception

                Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
                Return 8

            End Try

        End Function

        ''' <summary>
        ''' Same declared-then-descendants walk as for Part 1, over the Part 2 criteria. Each
        ''' qualifying Part 2 type sends the buffer to VLKLineToDataTable, which adds the forward
        ''' and backward rows.
        ''' </summary>
        Private Sub ProcessValidLinkPart2(ByVal rzValidLink As ValidLink, ByVal rblnCreatableTypesOnly As Boolean, ByVal rzVLKLine As ValidLinkReportLine)


            Dim zValidLinksPart2 As ValidLinkTypes = rzValidLink.TargetPart(ValidLink.Direction.Forward).ValidLinkTypes
            For lintPart2 As Integer = 0 To zValidLinksPart2.Count - 1

                Dim zVLTC As ValidTypeCriteria = zValidLinksPart2.Item(lintPart2)
                Dim lstrPart2TypeID As String = zVLTC.CITypeID
                ' Reset for each criterion, so rows for a declared Part 2 type show a blank
                ' inherited name even after an earlier criterion's descendants set it.
                rzVLKLine.Part2Inherited = ""
                rzVLKLine.Part2ObjType = zVLTC
                Dim lzVLKPart2Type As ItemType = gzSession.Cache.CITypes(lstrPart2TypeID)

                If lzVLKPart2Type.IsCreatable OrElse rblnCreatableTypesOnly = False Then
                    rzVLKLine.Part2TypeID = lzVLKPart2Type.ObjectID
                    rzVLKLine.Part2TypeName = lzVLKPart2Type.Name
                    If zVLTC.CIObjType = CIObject.CIObjectType.Version Then
                        rzVLKLine.ReportDb_Part2Table = lzVLKPart2Type.ReportingDbTableNameVersionable
                        rzVLKLine.ReportDb_Part2View = lzVLKPart2Type.ReportingDbViewNameVersionable
                    Else
                        rzVLKLine.ReportDb_Part2Table = lzVLKPart2Type.ReportingDbTableName
                        rzVLKLine.ReportDb_Part2View = lzVLKPart2Type.ReportingDbViewName
                    End If
                    VLKLineToDataTable(rzVLKLine)
                End If

                ' From here each row is a descendant of the criterion's type, and the type's name
                ' is looked up again from the cache.
                rzVLKLine.Part2Inherited = gzSession.Cache.CITypes(zVLTC.CITypeID).Name

                Dim lzDescendents As KeyList = gzSession.Cache.CITypes.GetDescendents(zVLTC.CITypeID)
                For Each lstrOtherItemTypeID As String In lzDescendents
                    If lstrPart2TypeID <> lstrOtherItemTypeID Then
                        Dim lzOtherItemType As ItemType = gzSession.Cache.CITypes(lstrOtherItemTypeID)
                        If lzOtherItemType.IsCreatable OrElse rblnCreatableTypesOnly = False Then
                            rzVLKLine.Part2TypeID = lzOtherItemType.ObjectID
                            rzVLKLine.Part2TypeName = lzOtherItemType.Name
                            If zVLTC.CIObjType = CIObject.CIObjectType.Version Then
                                rzVLKLine.ReportDb_Part2Table = lzOtherItemType.ReportingDbTableNameVersionable
                                rzVLKLine.ReportDb_Part2View = lzOtherItemType.ReportingDbViewNameVersionable
                            Else
                                rzVLKLine.ReportDb_Part2Table = lzOtherItemType.ReportingDbTableName
                                rzVLKLine.ReportDb_Part2View = lzOtherItemType.ReportingDbViewName
                            End If
                            VLKLineToDataTable(rzVLKLine)
                        End If
                    End If
                Next

            Next

        End Sub


        ''' <summary>
        ''' Adds a forward row and a backward row from the current buffer. The backward row swaps
        ''' every Part 1 and Part 2 column pair, including the reporting tables and views. The link
        ''' details and link table/view stay the same. The example SQL is rebuilt for each direction
        ''' and stored in the buffer before each row is filled.
        ''' </summary>
        Private Sub VLKLineToDataTable(ByRef rzVLKLine As ValidLinkReportLine)

            Dim zDataRow As DataRow

            ' ==========================================================================================
            ' part 1 to part 2
            ' ==========================================================================================
            zDataRow = mdtResults.NewRow()
            ' Built before the row is filled, so the SQL column matches this row's direction.
            rzVLKLine.ReportDb_ExampleSelectSQL = BuildSQLSELECTStatement(rzVLKLine, True)
            zDataRow(cstrValidLinkID) = rzVLKLine.ValidLinkObjID
            zDataRow(cstrVLKName) = rzVLKLine.ValidLinkName
            ' "F" marks Part 1 to Part 2, and "B" marks the swapped row below.
            zDataRow(cstrDir) = "F"
            zDataRow(cstrPart1Type) = rzVLKLine.Part1TypeName
            zDataRow(cstrPart1TypeID) = rzVLKLine.Part1TypeID
            zDataRow(cstrPart1Inherited) = rzVLKLine.Part1Inherited
            zDataRow(cstrPart1ObjType) = ValidTypeCriteriaObjectTypeToString(rzVLKLine.Part1ObjType)
            zDataRow(cstrPart2Type) = rzVLKLine.Part2TypeName
            zDataRow(cstrPart2TypeID) = rzVLKLine.Part2TypeID
            zDataRow(cstrPart2Inherited) = rzVLKLine.Part2Inherited
            zDataRow(cstrPart2ObjType) = ValidTypeCriteriaObjectTypeToString(rzVLKLine.Part2ObjType)
            zDataRow(cstrLink) = rzVLKLine.LinkDetails
            zDataRow(cstrReportDb_Part1Table) = rzVLKLine.ReportDb_Part1Table
            zDataRow(cstrReportDb_Part1View) = rzVLKLine.ReportDb_Part1View
            zDataRow(cstrReportDb_Part2Table) = rzVLKLine.ReportDb_Part2Table
            zDataRow(cstrReportDb_Part2View) = rzVLKLine.ReportDb_Part2View
            zDataRow(cstrReportDb_LinkTableAndView) = rzVLKLine.ReportDb_LinkTable & " / " & rzVLKLine.ReportDb_LinkView
            zDataRow(cstrReportDb_ExampleSelectSQL) = rzVLKLine.ReportDb_ExampleSelectSQL

            mdtResults.Rows.Add(zDataRow)


            ' ==========================================================================================
            ' part 2 to part 1
            ' ==========================================================================================
            zDataRow = mdtResults.NewRow()
            rzVLKLine.ReportDb_ExampleSelectSQL = BuildSQLSELECTStatement(rzVLKLine, False)
            zDataRow(cstrValidLinkID) = rzVLKLine.ValidLinkObjID
            zDataRow(cstrVLKName) = rzVLKLine.ValidLinkName
            zDataRow(cstrDir) = "B"
            zDataRow(cstrPart1Type) = rzVLKLine.Part2TypeName
            zDataRow(cstrPart1TypeID) = rzVLKLine.Part2TypeID
            zDataRow(cstrPart1Inherited) = rzVLKLine.Part2Inherited
            zDataRow(cstrPart1ObjType) = ValidTypeCriteriaObjectTypeToString(rzVLKLine.Part2ObjType)
            zDataRow(cstrPart2Type) = rzVLKLine.Part1TypeName
            zDataRow(cstrPart2TypeID) = rzVLKLine.Part1TypeID
            zDataRow(cstrPart2Inherited) = rzVLKLine.Part1Inherited
            zDataRow(cstrPart2ObjType) = ValidTypeCriteriaObjectTypeToString(rzVLKLine.Part1ObjType)
            zDataRow(cstrLink) = rzVLKLine.LinkDetails
            zDataRow(cstrReportDb_Part1Table) = rzVLKLine.ReportDb_Part2Table
            zDataRow(cstrReportDb_Part1View) = rzVLKLine.ReportDb_Part2View
            zDataRow(cstrReportDb_Part2Table) = rzVLKLine.ReportDb_Part1Table
            zDataRow(cstrReportDb_Part2View) = rzVLKLine.ReportDb_Part1View
            zDataRow(cstrReportDb_LinkTableAndView) = rzVLKLine.ReportDb_LinkTable & " / " & rzVLKLine.ReportDb_LinkView
            zDataRow(cstrReportDb_ExampleSelectSQL) = rzVLKLine.ReportDb_ExampleSelectSQL

            mdtResults.Rows.Add(zDataRow)

        End Sub

        ''' <summary>
        ''' Builds an example query joining the two parts' reporting views through the link's view.
        ''' Going forward, table 1 is Part 1's view joined on ParentId and table 2 is Part 2's view
        ''' joined on ChildId; going backward the roles swap. With views V1 and V2 and link view LV,
        ''' forward gives "V1 INNER JOIN LV ON V1.CIOBJID = LV.ParentId", then "INNER JOIN V2 ON
        ''' LV.ChildId = V2.CIOBJID".
        ''' </summary>
        Private Function BuildSQLSELECTStatement(ByRef rzVLKLine As ValidLinkReportLine, ByVal rForward As Boolean) As String
            Dim zSQL As New Text.StringBuilder

            Dim lstrTable1 As String = ""
            Dim lstrTable2 As String = ""
            Dim lstrLinkTable As String = ""

            Dim lstrTable1FK As String = ""
            Dim lstrTable2FK As String = ""


            Dim lstrTable1Type As String = ""

            Dim lstrTable2Type As String = ""


            ' The join uses the link's view name, not its table name, and the views are used for
            ' both parts too.
            lstrLinkTable = rzVLKLine.ReportDb_LinkView

            Dim lzTable1ObjType As CIObject.CIObjectType
            Dim lzTable2ObjType As CIObject.CIObjectType
            If rForward Then
                lzTable1ObjType = rzVLKLine.Part1ObjType.CIObjType
                lzTable2ObjType = rzVLKLine.Part2ObjType.CIObjType
                lstrTable1 = rzVLKLine.ReportDb_Part1View
                lstrTable2 = rzVLKLine.ReportDb_Part2View
                lstrTable1FK = "ParentId"
                lstrTable2FK = "ChildId"
            Else
                lzTable1ObjType = rzVLKLine.Part2ObjType.CIObjType
                lzTable2ObjType = rzVLKLine.Part1ObjType.CIObjType
                lstrTable1 = rzVLKLine.ReportDb_Part2View
                lstrTable2 = rzVLKLine.ReportDb_Part1View
                lstrTable1FK = "ChildId"
                lstrTable2FK = "ParentId"
            End If
            ' Only Stem and Version add a label. NonVersionable leaves the label empty in the
            ' query's comment line.
            Select Case lzTable1ObjType
                Case CIObject.CIObjectType.Stem
                    lstrTable1Type = " (Stem)"
                Case CIObject.CIObjectType.Version
                    lstrTable1Type = " (Version)"
            End Select

            Select Case lzTable2ObjType
                Case CIObject.CIObjectType.Stem
                    lstrTable2Type = " (Stem)"
                Case CIObject.CIObjectType.Version
                    lstrTable2Type = " (Version)"
            End Select

            ' if Ancestor/Descendant then switch parents and children
            If rzVLKLine.Link.Type = Link.LinkType.ParentChild Then
                ' This runs after the direction is chosen, so the source and target columns are
                ' swapped for the backward direction as well.
                If rForward Then
                    lstrTable1FK = "SourceId"
                    lstrTable2FK = "TargetId"
                Else
                    lstrTable1FK = "TargetId"
                    lstrTable2FK = "SourceId"
                End If
            End If

            zSQL.Append("SELECT * FROM")
            zSQL.AppendFormat(vbCrLf & "/* {0}{1} > {2} > {3}{4}   */", lstrTable1, lstrTable1Type, lstrLinkTable, lstrTable2, lstrTable2Type)

            ' The first view follows the FROM on the line below it, joined to the link view on its
            ' CIOBJID column.
            zSQL.AppendFormat(vbCrLf & "{0} INNER JOIN {1} ON {0}.CIOBJID = {1}.{2}", lstrTable1, lstrLinkTable, lstrTable1FK)
            zSQL.AppendFormat(vbCrLf & "INNER JOIN {0} ON  {1}.{2} = {0}.CIOBJID", lstrTable2, lstrLinkTable, lstrTable2FK)
            Return zSQL.ToString

        End Function

        ''' <summary>
        ''' Maps the criterion's object type to the text shown in the object type columns. Any other
        ''' value throws ArgumentException. Inside VLKLineToDataTable that exception reaches
        ''' ProcessValidLink's Catch, which returns 8, and the all-links GenerateDataTable then
        ''' stops.
        ''' </summary>
        Private Function ValidTypeCriteriaObjectTypeToString(ByVal rzObjectType As ValidTypeCriteria) As String

            Select Case rzObjectType.CIObjType
                Case CIObject.CIObjectType.Version
                    Return "Version"
                Case CIObject.CIObjectType.NonVersionable
                    Return "CI"
                Case CIObject.CIObjectType.Stem
                    Return "CIStem"
                Case Else
                    Throw New ArgumentException("Invalid argument value: " & CInt(rzObjectType.CIObjType), "rzObjectType.CIObjType")
            End Select

        End Function

#Region " IDisposable Support "
        ' To detect redundant calls
        Private disposedValue As Boolean

        ' IDisposable
        Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
            ' Disposes the results table only when called through Dispose(), and only once.
            If Not Me.disposedValue Then
                If disposing Then
                    If Not mdtResults Is Nothing Then mdtResults.Dispose()
                End If
            End If
            Me.disposedValue = True
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
        End Sub
#End Region

    End Class
    ''' <summary>
    ''' The checkbox state decides whether non-creatable types are included. The resulting table is
    ''' passed to the grid with a title and a key.
    ''' </summary>
    Private Sub cmdValidLinks_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdValidLinks.Click
        Try

            Form_Grid.Display(Form_Admin_Reports.ValidLinksReportToDataTable.GenerateDataTable(chkCreatableTypesOnly.Checked), "Valid Links Report", "ValidLinksReport")

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
    ''' <summary>
    ''' Closing the form does not affect report files already opened or grids already shown.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try

            Me.Close()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' The delimited display item text report takes no creatable filter, so it always lists every
    ''' item type.
    ''' </summary>
    Private Sub cmdItemTypeDisplayItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdItemTypeDisplayItems.Click
        Try

            DisplayItemTypeFormDisplayItemsReport()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub


    ''' <summary>
    ''' The grid version of the display item report uses the same checkbox filter as the valid links
    ''' report.
    ''' </summary>
    Private Sub cmdItemTypeDisplayItemsGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdItemTypeDisplayItemsGrid.Click
        Try

            DisplayItemTypeFormDisplayItems_Grid_Report(chkCreatableTypesOnly.Checked)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Generates the plugin helper source text for every cached item type.
    ''' </summary>
    Private Sub cmdItemTypePluginHelper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdItemTypePluginHelper.Click
        Try

            DisplayItemTypePlugInHelperReport()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

End Class
