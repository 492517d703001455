' Sets per-item stock and reorder thresholds for a pharmacy store counter in two steps on one
' page: a parameter panel and an item entry panel. On first load, Page_Load fills the category
' list and the five day-based parameters for Session("StoreCounter"). btnShow_Click checks those
' parameters, gathers the checked category codes, asks PharmacyStoreBLL for matching items in the
' chosen date range, and swaps to the entry panel. btSave_Click checks every edited row, turns the
' rows into ReOrderUpdationStoreDTO objects and saves them in one call, while btnClose_Click only
' swaps back. divReorderUpdation and divReorderUpdationEntry are always toggled as a pair, and
' hidFocus carries a selector for the element to focus in the browser.
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core

'------*************************************-------
'purpose:  ReOrder updation for pharmacy store
'Created Date: 06/04/2020
'-----***************************************-------
Partial Class PharmacyStore_StoreReorderUpdationSales
    Inherits System.Web.UI.Page

    Private _DtList As New DataTable
    ''' <summary>
    ''' Shared helper for the session check, error logging and the ShowError client scripts.
    ''' </summary>
    Dim _genFun As New GenFunction
    ''' <summary>
    ''' Used only by GetReOrderParams; the show and save handlers create their own PharmacyStoreBLL
    ''' instances.
    ''' </summary>
    Dim _PharmacyStoreBLL As New PharmacyStoreBLL

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Runs on every request, postbacks included, before any controls are filled.
            _genFun.CheckSession()

            ' Defaults are set only on the first GET; on postbacks the controls keep their posted
            ' and view-state values, so the user's edits are not overwritten.
            If Not IsPostBack Then

                ' Both dates default to today in dd/MM/yyyy form, so the initial range covers a
                ' single day.
                txtFromDate.Value = New GenFunction().GetDateString(DateTime.Now, "dd/MM/yyyy")
                txtToDate.Value = New GenFunction().GetDateString(DateTime.Now, "dd/MM/yyyy")

                ' The page starts on the parameter panel with the item grid hidden.
                divReorderUpdationEntry.Visible = False
                divReorderUpdation.Visible = True
                ' Categories load before the parameters, and each method reports its own failure,
                ' so one can fail while the other still fills.
                FillCategory()
                GetReOrderParams()
            End If
        Catch ex As Exception
            Dim genFun As New GenFunction
            ' Logs the method name, the message and the raw request URL, then shows the user only
            ' a generic message.
            genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message() _
                                 & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex)
            genFun.RunScript(Me, "ShowError('Error', 'Something went wrong ')")
        End Try
    End Sub

    Private Sub GetReOrderParams()
        Dim dtDaysParams As New DataTable

        Try
            ' Stored defaults are read for the store counter held in session, and only the first
            ' returned row is used.
            dtDaysParams = _PharmacyStoreBLL.GetReOrderParams(Session("StoreCounter"))
            If Not IsNothing(dtDaysParams) AndAlso dtDaysParams.Rows.Count > 0 Then
                ' Values are assigned to Text by implicit conversion; a missing column or a DBNull
                ' value throws and lands in the Catch below.
                txtMaxDays.Text = dtDaysParams.Rows(0)("psn_max_days")
                txtMinDays.Text = dtDaysParams.Rows(0)("psn_min_days")
                txtReOrderMin.Text = dtDaysParams.Rows(0)("psn_remin_days")
                txtReOrderMedium.Text = dtDaysParams.Rows(0)("psn_remed_days")
                txtReOrderMax.Text = dtDaysParams.Rows(0)("psn_remax_Days")
            Else
                ' On an empty or Nothing result the text boxes stay blank on first load, so the
                ' required-field checks in btnShow_Click stop any search until the user fills
                ' them.
                _genFun.RunScript(Me, "ShowError('Error', 'Failed to load parameters ')")
            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message() _
                                & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex)
            _genFun.RunScript(Me, "ShowError('Error', 'Failed to load parameters ')")
        End Try
    End Sub
    Private Sub FillCategory()

        Dim _DtCategory As New DataTable

        Try
            ' Each bound category row must supply the chkRoWSelect checkbox and the hdnCatCode
            ' hidden field that btnShow_Click reads back.
            _DtCategory = New MedicineBLL().GetMedCategory("")
            If Not IsNothing(_DtCategory) AndAlso _DtCategory.Rows.Count > 0 Then
                rptCategory.DataSource = _DtCategory
                rptCategory.DataBind()
            Else
                _genFun.RunScript(Me, "ShowError('Error', 'Failed to load categories ')")
            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message() _
                                & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex)
            _genFun.RunScript(Me, "ShowError('Error', 'Failed to load categories ')")
        End Try
    End Sub

    ''' <summary>
    ''' Validates the five day parameters, builds the category list, fetches matching items and
    ''' moves to the entry grid; every failure shows a warning, sets focus and exits without
    ''' changing panels.
    ''' </summary>
    Protected Sub btnShow_Click(sender As Object, e As EventArgs) Handles btnShow.Click

        Dim strCategory As String = ""
        Dim _DtItemList As DataTable
        Try
            ' The required checks run in screen order, so only the first empty field is reported
            ' and focused.
            If txtMinDays.Text = "" Then
                _genFun.RunScript(Me, "ShowError('Warning','Enter minimum stock in days')")
                txtMinDays.Focus()
                Exit Sub
            End If
            If txtMaxDays.Text = "" Then
                _genFun.RunScript(Me, "ShowError('Warning','Enter maximum stock in days')")
                txtMaxDays.Focus()
                Exit Sub
            End If
            If txtReOrderMin.Text = "" Then
                _genFun.RunScript(Me, "ShowError('Warning','Enter minimum re-order level stock in days')")
                txtReOrderMin.Focus()
                Exit Sub
            End If
            If txtReOrderMedium.Text = "" Then
                _genFun.RunScript(Me, "ShowError('Warning','Enter medium re-order level stock in days')")
                txtReOrderMedium.Focus()
                Exit Sub
            End If
            If txtReOrderMax.Text = "" Then
                _genFun.RunScript(Me, "ShowError('Warning','Enter maximum re-order level stock in days')")
                txtReOrderMax.Focus()
                Exit Sub
            End If
            'if any enter wrong values
            'qty
            If Integer.Parse(txtMaxDays.Text) < Integer.Parse(txtMinDays.Text) Then
                _genFun.RunScript(Me, "ShowError('Warning', 'Maximum qty must be greater than minimum qty')")
                txtMaxDays.Focus()
                Exit Sub
            End If
            ' Together these checks require Min <= ReOrderMin <= ReOrderMedium <= ReOrderMax <=
            ' Max, with equal values allowed; for example 10, 15, 20, 25, 30 passes, while Min 10
            ' with ReOrderMin 5 stops at the minimum-qty check.
            If Integer.Parse(txtMaxDays.Text) < Integer.Parse(txtReOrderMin.Text) Then
                _genFun.RunScript(Me, "ShowError('Warning', 'Maximum qty must not be less than minimum reorder level')")
                txtMaxDays.Focus()
                Exit Sub
            End If
            ' Integer.Parse throws on text such as '7.5' or '10 days', and the outer Catch then
            ' shows 'Failed to load details' instead of a field-specific warning.
            If Integer.Parse(txtMaxDays.Text) < Integer.Parse(txtReOrderMedium.Text) Then
                _genFun.RunScript(Me, "ShowError('Warning', 'Maximum qty must not be less than medium reorder level')")
                txtMaxDays.Focus()
                Exit Sub
            End If
            If Integer.Parse(txtMaxDays.Text) < Integer.Parse(txtReOrderMax.Text) Then
                _genFun.RunScript(Me, "ShowError('Warning', 'Maximum qty must not be less than maximum reorder level')")
                txtMaxDays.Focus()
                Exit Sub
            End If
            'reorder
            If Integer.Parse(txtMinDays.Text) > Integer.Parse(txtReOrderMin.Text) Then
                _genFun.RunScript(Me, "ShowError('Warning', 'Minimum qty must be less than or equal to minimum reorder level')")
                txtMinDays.Focus()
                Exit Sub
            End If
            If Integer.Parse(txtReOrderMin.Text) > Integer.Parse(txtReOrderMedium.Text) Then
                _genFun.RunScript(Me, "ShowError('Warning', 'Minimum reorder level must not be greater than medium reorder level')")
                txtReOrderMin.Focus()
                Exit Sub
            End If
            If Integer.Parse(txtReOrderMin.Text) > Integer.Parse(txtReOrderMax.Text) Then
                _genFun.RunScript(Me, "ShowError('Warning', 'Minimum reorder level must not be greater than maximum reorder level')")
                txtReOrderMin.Focus()
                Exit Sub
            End If
            If Integer.Parse(txtReOrderMedium.Text) > Integer.Parse(txtReOrderMax.Text) Then
                _genFun.RunScript(Me, "ShowError('Warning', 'Maximum reorder level must be greater than medium reorder level')")
                txtReOrderMedium.Focus()
                Exit Sub
            End If
            If Integer.Parse(txtReOrderMax.Text) > Integer.Parse(txtMaxDays.Text) Then
                _genFun.RunScript(Me, "ShowError('Warning', 'Maximum reorder level must not be greater than maximum qty')")
                txtReOrderMax.Focus()
                Exit Sub
            End If

            ' Builds a comma-separated list of quoted category codes from the checked rows; for
            ' example, checked codes A1 and O'K give 'A1','O''K', after the trailing comma is
            ' trimmed.
            For i As Integer = 0 To rptCategory.Items.Count - 1
                With rptCategory
                    If CType(.Items(i).FindControl("chkRoWSelect"), CheckBox).Checked = True Then
                        ' Each code is wrapped in single quotes, any embedded single quote is
                        ' doubled, and a comma is appended.
                        strCategory = strCategory & "'" & CType(.Items(i).FindControl("hdnCatCode"), HtmlInputHidden).Value.Replace("'", "''") & "',"
                    End If
                End With

            Next

            ' If no row is checked the string stays empty and the 'Please select category' branch
            ' runs.
            strCategory = strCategory.TrimEnd(","c)
            If Not strCategory = "" Then

                ' The five day values go as raw text in the order max, min, reorder max, medium,
                ' min, which differs from the on-screen order, so any change must keep this
                ' argument order.
                _DtItemList = New PharmacyStoreBLL().GetItemsByCategoryForReOrderUpdateSales(Session("StoreCounter"), strCategory, txtFromDate.Value,
                                                                 txtToDate.Value, txtMaxDays.Text, txtMinDays.Text, txtReOrderMax.Text,
                                                                  txtReOrderMedium.Text, txtReOrderMin.Text)

                If _DtItemList.Rows.Count > 0 Then
                    If _DtItemList Is Nothing Then
                        _genFun.RunScript(Me, "ShowError('Warning','No records found for these values')")
                        hidFocus.Value = "input[aria-controls=tblCategory]"
                        Exit Sub
                    End If
                    ' The labels echo the parameters that produced the grid, so the entry panel
                    ' shows what the items were fetched with.
                    divReorderUpdationEntry.Visible = True
                    divReorderUpdation.Visible = False
                    lblIssueFrom.Text = txtFromDate.Value
                    lblIssueTo.Text = txtToDate.Value
                    lblMinQty.Text = txtMinDays.Text
                    lblMaxQty.Text = txtMaxDays.Text
                    lblReorderMin.Text = txtReOrderMin.Text
                    lblReorderMed.Text = txtReOrderMedium.Text
                    lblReorderMax.Text = txtReOrderMax.Text
                    rptReorderUpdation.DataSource = _DtItemList
                    rptReorderUpdation.DataBind()
                    ' Points the focus at the first row's minimum stock input.
                    hidFocus.Value = "#rptReorderUpdation_txtMinStock_0"
                Else
                    ' An empty result leaves the parameter panel visible and moves focus to the
                    ' category table's search input.
                    _genFun.RunScript(Me, "ShowError('Warning','No records found for these values')")
                    hidFocus.Value = "input[aria-controls=tblCategory]"
                    Exit Sub
                End If
            Else
                _genFun.RunScript(Me, "ShowError('Warning','Please select category')")
                ' Focus goes to the first category checkbox so the user can pick one.
                hidFocus.Value = "#rptCategory_chkRoWSelect_0"
                Exit Sub
            End If

        Catch ex As Exception
            Dim genFun As New GenFunction
            genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message() _
                               & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex)
            genFun.RunScript(Me, "ShowError('Error', 'Failed to load details ')")
        End Try
    End Sub

    ''' <summary>
    ''' Checks every grid row in order and stops at the first row that breaks a rule, before
    ''' anything is sent, so a save is all or nothing from this page; blank inputs count as 0.
    ''' </summary>
    Protected Sub btSave_Click(sender As Object, e As EventArgs) Handles btSave.Click
        Dim _ReorderUpdationList As New List(Of ReOrderUpdationStoreDTO)
        Dim _ReorderUpdationDTO As ReOrderUpdationStoreDTO
        Dim objResult As Object
        Try
            With rptReorderUpdation
                For i As Integer = 0 To rptReorderUpdation.Items.Count - 1

                    ' IIf evaluates both branches and returns Object, giving 0 for a blank field
                    ' and the typed text otherwise, which Integer.Parse then converts; non-numeric
                    ' text throws and the Catch shows 'Failed to save data'.
                    If Integer.Parse(IIf(CType(.Items(i).FindControl("txtMinStock"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtMinStock"), HtmlInputText).Value)) > Integer.Parse(IIf(CType(.Items(i).FindControl("txtMaxStock"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtMaxStock"), HtmlInputText).Value)) Then
                        ' The item name is JavaScript-encoded before it is placed inside the
                        ' quoted ShowError argument, so quotes in a name do not end the script
                        ' string early.
                        _genFun.RunScript(Me, "ShowError('Warning','(Item-" & HttpUtility.JavaScriptStringEncode(CType(.Items(i).FindControl("lblItem"), Label).Text) & ") Maximum stock must be greater than minimum stock')")
                        CType(.Items(i).FindControl("txtMinStock"), HtmlInputText).Focus()
                        Exit Sub
                    End If
                    ' The per-row rules mirror btnShow_Click: MinStock <= ReorderMin <=
                    ' ReorderMedium <= ReorderMax <= MaxStock; for example, a row of 0, 5, 10, 15,
                    ' 20 passes, while ReorderMax 25 with MaxStock 20 fails.
                    If Integer.Parse(IIf(CType(.Items(i).FindControl("txtMaxStock"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtMaxStock"), HtmlInputText).Value)) < Integer.Parse(IIf(CType(.Items(i).FindControl("txtReorderMin"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtReorderMin"), HtmlInputText).Value)) Then
                        _genFun.RunScript(Me, "ShowError('Warning','(Item-" & HttpUtility.JavaScriptStringEncode(CType(.Items(i).FindControl("lblItem"), Label).Text) & ") Maximum stock must not be less than minimum reorder level')")
                        CType(.Items(i).FindControl("txtMaxStock"), HtmlInputText).Focus()
                        Exit Sub
                    End If
                    If Integer.Parse(IIf(CType(.Items(i).FindControl("txtMaxStock"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtMaxStock"), HtmlInputText).Value)) < Integer.Parse(IIf(CType(.Items(i).FindControl("txtReorderMedium"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtReorderMedium"), HtmlInputText).Value)) Then
                        _genFun.RunScript(Me, "ShowError('Warning','(Item-" & HttpUtility.JavaScriptStringEncode(CType(.Items(i).FindControl("lblItem"), Label).Text) & ") Maximum stock must not be less than medium reorder level')")
                        CType(.Items(i).FindControl("txtMaxStock"), HtmlInputText).Focus()
                        Exit Sub
                    End If
                    If Integer.Parse(IIf(CType(.Items(i).FindControl("txtMaxStock"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtMaxStock"), HtmlInputText).Value)) < Integer.Parse(IIf(CType(.Items(i).FindControl("txtReorderMax"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtReorderMax"), HtmlInputText).Value)) Then
                        _genFun.RunScript(Me, "ShowError('Warning','(Item-" & HttpUtility.JavaScriptStringEncode(CType(.Items(i).FindControl("lblItem"), Label).Text) & ") Maximum stock must not be less than maximum reorder level')")
                        CType(.Items(i).FindControl("txtMaxStock"), HtmlInputText).Focus()
                        Exit Sub
                    End If
                    'reorder
                    If Integer.Parse(IIf(CType(.Items(i).FindControl("txtReorderMin"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtReorderMin"), HtmlInputText).Value)) > Integer.Parse(IIf(CType(.Items(i).FindControl("txtReorderMedium"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtReorderMedium"), HtmlInputText).Value)) Then
                        _genFun.RunScript(Me, "ShowError('Warning','(Item-" & HttpUtility.JavaScriptStringEncode(CType(.Items(i).FindControl("lblItem"), Label).Text) & ") Minimum reorder level must not be greater than medium reorder level')")
                        CType(.Items(i).FindControl("txtReorderMin"), HtmlInputText).Focus()
                        Exit Sub
                    End If
                    If Integer.Parse(IIf(CType(.Items(i).FindControl("txtReorderMin"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtReorderMin"), HtmlInputText).Value)) > Integer.Parse(IIf(CType(.Items(i).FindControl("txtReorderMax"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtReorderMax"), HtmlInputText).Value)) Then
                        _genFun.RunScript(Me, "ShowError('Warning','(Item-" & HttpUtility.JavaScriptStringEncode(CType(.Items(i).FindControl("lblItem"), Label).Text) & ") Minimum reorder level must not be greater than maximum reorder level')")
                        CType(.Items(i).FindControl("txtReorderMin"), HtmlInputText).Focus()
                        Exit Sub
                    End If
                    If Integer.Parse(IIf(CType(.Items(i).FindControl("txtReorderMedium"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtReorderMedium"), HtmlInputText).Value)) < Integer.Parse(IIf(CType(.Items(i).FindControl("txtReorderMin"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtReorderMin"), HtmlInputText).Value)) Then
                        _genFun.RunScript(Me, "ShowError('Warning','(Item-" & HttpUtility.JavaScriptStringEncode(CType(.Items(i).FindControl("lblItem"), Label).Text) & ") Medium  reorder level must be greater than minimum reorder level')")
                        CType(.Items(i).FindControl("txtReorderMedium"), HtmlInputText).Focus()
                        Exit Sub
                    End If
                    If Integer.Parse(IIf(CType(.Items(i).FindControl("txtReorderMedium"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtReorderMedium"), HtmlInputText).Value)) > Integer.Parse(IIf(CType(.Items(i).FindControl("txtReorderMax"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtReorderMax"), HtmlInputText).Value)) Then
                        _genFun.RunScript(Me, "ShowError('Warning','(Item-" & HttpUtility.JavaScriptStringEncode(CType(.Items(i).FindControl("lblItem"), Label).Text) & ") Maximum reorder level must be greater than medium reorder level')")
                        CType(.Items(i).FindControl("txtReorderMedium"), HtmlInputText).Focus()
                        Exit Sub
                    End If
                    If Integer.Parse(IIf(CType(.Items(i).FindControl("txtReorderMax"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtReorderMax"), HtmlInputText).Value)) < Integer.Parse(IIf(CType(.Items(i).FindControl("txtReorderMedium"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtReorderMedium"), HtmlInputText).Value)) Then
                        _genFun.RunScript(Me, "ShowError('Warning','(Item-" & HttpUtility.JavaScriptStringEncode(CType(.Items(i).FindControl("lblItem"), Label).Text) & ") Maximum reorder level must be greater than medium reorder level')")
                        CType(.Items(i).FindControl("txtReorderMax"), HtmlInputText).Focus()
                        Exit Sub
                    End If

                    If Integer.Parse(IIf(CType(.Items(i).FindControl("txtReorderMax"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtReorderMax"), HtmlInputText).Value)) > Integer.Parse(IIf(CType(.Items(i).FindControl("txtMaxStock"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtMaxStock"), HtmlInputText).Value)) Then
                        _genFun.RunScript(Me, "ShowError('Warning','(Item-" & HttpUtility.JavaScriptStringEncode(CType(.Items(i).FindControl("lblItem"), Label).Text) & ") Maximum reorder level must not be greater than maximum stock')")
                        CType(.Items(i).FindControl("txtReorderMax"), HtmlInputText).Focus()
                        Exit Sub
                    End If
                    ' This is the last rule; a row with a blank minimum stock (0) and a minimum
                    ' reorder level of 5 passes it.
                    If Integer.Parse(IIf(CType(.Items(i).FindControl("txtMinStock"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtMinStock"), HtmlInputText).Value)) > Integer.Parse(IIf(CType(.Items(i).FindControl("txtReorderMin"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtReorderMin"), HtmlInputText).Value)) Then
                        _genFun.RunScript(Me, "ShowError('Warning','(Item-" & HttpUtility.JavaScriptStringEncode(CType(.Items(i).FindControl("lblItem"), Label).Text) & ") Minimum stock must be less than or equal to minimum reorder level')")
                        CType(.Items(i).FindControl("txtMinStock"), HtmlInputText).Focus()
                        Exit Sub
                    End If

                    ' A DTO is built only after every rule on its row passes; each blank field
                    ' becomes 0, and a blank item code also becomes 0.
                    _ReorderUpdationDTO = New ReOrderUpdationStoreDTO
                    _ReorderUpdationDTO.MinQty = IIf(CType(.Items(i).FindControl("txtMinStock"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtMinStock"), HtmlInputText).Value)
                    _ReorderUpdationDTO.MaxQty = IIf(CType(.Items(i).FindControl("txtMaxStock"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtMaxStock"), HtmlInputText).Value)
                    _ReorderUpdationDTO.MinReQty = IIf(CType(.Items(i).FindControl("txtReorderMin"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtReorderMin"), HtmlInputText).Value)
                    _ReorderUpdationDTO.MedReQty = IIf(CType(.Items(i).FindControl("txtReorderMedium"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtReorderMedium"), HtmlInputText).Value)
                    _ReorderUpdationDTO.MaxReQty = IIf(CType(.Items(i).FindControl("txtReorderMax"), HtmlInputText).Value = "", 0, CType(.Items(i).FindControl("txtReorderMax"), HtmlInputText).Value)
                    _ReorderUpdationDTO.ItemCode = IIf(CType(.Items(i).FindControl("hdnItemcode"), HtmlInputHidden).Value = "", 0, CType(.Items(i).FindControl("hdnItemcode"), HtmlInputHidden).Value)
                    ' Rows are added in grid order, so the list order matches the on-screen order.
                    _ReorderUpdationList.Add(_ReorderUpdationDTO)

                Next
            End With

            ' The whole list is saved in one call for the session's store counter; an empty grid
            ' still sends an empty list.
            objResult = New PharmacyStoreBLL().SaveReOrderUpdation(_ReorderUpdationList, Session("StoreCounter"))
            ' Only a Boolean result produces a message; any other result type shows nothing and
            ' leaves the entry panel visible.
            If TypeOf objResult Is Boolean Then
                If CBool(objResult) = True Then
                    _genFun.RunScript(Me, "ShowError('Info','Data saved successfully ')")
                    ' A successful save returns to the parameter panel and puts focus on the
                    ' category table's search input.
                    divReorderUpdation.Visible = True
                    divReorderUpdationEntry.Visible = False
                    hidFocus.Value = "input[aria-controls=tblCategory]"
                Else
                    _genFun.RunScript(Me, "ShowError('Error','Failed to save data ')")
                End If
            End If
        Catch ex As Exception
            Dim genFun As New GenFunction
            genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message() _
                               & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex)
            genFun.RunScript(Me, "ShowError('Error', 'Failed to save data ')")
        End Try
    End Sub

    ''' <summary>
    ''' Only swaps the panels back without saving; nothing is reset, so the parameters, dates and
    ''' category ticks stay as last posted.
    ''' </summary>
    Protected Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Try
            divReorderUpdation.Visible = True
            divReorderUpdationEntry.Visible = False
        Catch ex As Exception
            Dim genFun As New GenFunction
            genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message() _
                               & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex)
            genFun.RunScript(Me, "ShowError('Error', 'Failed to close ')")
        End Try
    End Sub
End Class
