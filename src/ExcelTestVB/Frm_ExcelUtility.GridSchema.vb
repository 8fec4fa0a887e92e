' Builds the column layout of an empty DataTable that the form keeps in the field dtgrid.
' fun_gridSchema throws away any earlier table and adds columns one by one, each named by an
' AppSetting value and typed as Decimal, String or Integer. The method adds no rows, so later code
' on the form must fill dtgrid after calling it. Because the Add calls run inside one Try, a
' failure part-way leaves dtgrid holding only the columns added before it.
Option Strict Off
Option Explicit On

Imports BrasatiaCommunication
Imports RegistrationCommn
Imports System.Drawing.Printing
Imports System.Web.HttpUtility

Imports unvell.ReoGrid
Imports Brasatia_PostActivity
Imports unvell.ReoGrid.IO.OpenXML.Schema
Imports unvell.ReoGrid.DataFormat

Imports ExcelTestVB.WebLinkContain
Imports WebControlCS
Imports ExtExpress

Namespace ExcelTestVB
Partial Public Class Frm_ExcelUtility
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Form-level table, so other members of the form can read the schema that fun_gridSchema
    ''' builds; it stays Nothing until that method first runs.
    ''' </summary>
    Dim dtgrid As DataTable

    ''' <summary>
    ''' Column ordinals follow the order of the Add calls, starting at 0, and seventy-one columns
    ''' are added in all, so code that reads columns by position depends on this order staying as it
    ''' is.
    ''' </summary>
    Private Sub fun_gridSchema()
        Try
            ' Dropping the old reference before creating a new table means a second call discards
            ' any rows and columns already in dtgrid rather than adding to them.
            dtgrid = Nothing
            dtgrid = New DataTable
            ' This Decimal column gets ordinal 0 and the next one ordinal 1. Columns.Add throws if
            ' a column with the same name already exists, so two AppSetting values that resolve to
            ' the same name would stop the build at the second one.
            Dim Col_SearchColumnIndex As DataColumn = dtgrid.Columns.Add(AppSetting.GridColIndex, GetType(Decimal))
            Dim col_rowIndex As DataColumn = dtgrid.Columns.Add(AppSetting.GridDetRowIndex, GetType(Decimal))
            ' The String columns added here take ordinals 2 to 5.
            Dim Col_refid As DataColumn = dtgrid.Columns.Add(AppSetting.glCol_RefID, GetType(String))
            Dim Col_typeval As DataColumn = dtgrid.Columns.Add(AppSetting.glCol_Tag, GetType(String))
            Dim Col_RefIdOnly As DataColumn = dtgrid.Columns.Add(AppSetting.GlCol_RefIdOnly, GetType(String))
            Dim Col_ReferenceSubPlanCodeName As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_ReferenceSubPlanCodeName, GetType(String))

            ' Two String columns at ordinals 6 and 7, followed by a long run of Decimal columns.
            Dim Col_ReferenceOption As DataColumn = dtgrid.Columns.Add(AppSetting.Gl_Col_ReferenceOption, GetType(String))
            Dim Col_FlexiHelp As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_FlexiHelp, GetType(String))
            ' A Decimal column at ordinal 8. A new row holds DBNull here until a value is set, and
            ' setting text that cannot be converted to Decimal raises an error at that point.
            Dim Col_DrCr_duplicate As DataColumn = dtgrid.Columns.Add(AppSetting.GLCOL_DrorCr, GetType(Decimal))
            Dim col_TagRelatedOBAmt As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_OpeningAmt, GetType(Decimal))
            ' Four expense quarter columns at ordinals 10 to 13, then four receipt quarter columns
            ' at ordinals 14 to 17. Keeping each quarter at a fixed position lets Q1 through Q4 be
            ' read as consecutive ordinals.
            Dim GL_Col_ExpeAmtQ1 As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_ExpeAmtQ1, GetType(Decimal))
            Dim GL_Col_ExpeAmtQ2 As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_ExpeAmtQ2, GetType(Decimal))
            Dim GL_Col_ExpeAmtQ3 As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_ExpeAmtQ3, GetType(Decimal))
            Dim GL_Col_ExpeAmtQ4 As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_ExpeAmtQ4, GetType(Decimal))
            Dim GL_Col_RecAmtQ1 As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_RecAmtQ1, GetType(Decimal))
            Dim GL_Col_RecAmtQ2 As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_RecAmtQ2, GetType(Decimal))
            Dim GL_Col_RecAmtQ3 As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_RecAmtQ3, GetType(Decimal))
            Dim GL_Col_RecAmtQ4 As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_RecAmtQ4, GetType(Decimal))
            ' From here to ordinal 38, each column added is Decimal, so numeric values can be
            ' summed without parsing strings.
            Dim GL_Col_MA001_asset As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_AcquisitionCost, GetType(Decimal))
            Dim GL_Col_MA002_Asset As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_DepreciationRate, GetType(Decimal))
            Dim GL_Col_MA105_Asset As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_ScrapValuerate, GetType(Decimal))
            Dim GL_Col_SCPNarr_Asset As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_CmpntAcquisitionCost, GetType(Decimal))
            Dim GL_Col_InitialUnitMA001_Asset As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_InitialUnitMA001, GetType(Decimal))
            Dim GL_Col_InitialUnitrateMA002 As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_InitialUnitMA002, GetType(Decimal))
            Dim GL_Col_InitialUnitMA105_1 As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_InitialUnitMA105, GetType(Decimal))
            Dim Col_Accumulated_Depreciation_Schedule_Amt As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_InitialUnitMA501, GetType(Decimal))
            Dim Col_AccumulatedDepreciation As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_InitialOpeningMA501, GetType(Decimal))
            Dim Col_ManualDeprMnths As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_ManualMnthToBeConsidered, GetType(Decimal))
            Dim Col_ImpairivesAmt As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_ImpairivesAmt, GetType(Decimal))
            Dim col_MKP_calim_amt As DataColumn = dtgrid.Columns.Add(AppSetting.Gl_Col_MA501Asset, GetType(Decimal))
            Dim GL_Col_maincol As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_ReassessPrevDepre, GetType(Decimal))
            Dim GL_Col_MA501LabelAsset As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_MA551asset, GetType(Decimal))
            Dim Col_Carrying_Amount_MA506_CR As DataColumn = dtgrid.Columns.Add(AppSetting.glCol_AccumulatedDeprArbitary, GetType(Decimal))
            Dim col_AOF_Date As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_CmpntOpeningCarryingAmt, GetType(Decimal))
            Dim SL_ACT_PL_Col_Asset_Flag As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_AnnexureTaxIndctr, GetType(Decimal))
            Dim Col_SubPlanCodeName1 As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_AssetOtherIncome, GetType(Decimal))
            Dim Col_SubPlanCodeName As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_AnnexureSNo, GetType(Decimal))
            Dim Col_AnnexureItNo As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_AnnexureItNo, GetType(Decimal))
            Dim Col_AnnexureRes2_6 As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_AnnexureRes2_6, GetType(Decimal))

            ' The Decimal run ends at ordinal 38, and this String column takes ordinal 39.
            Dim Col_AnnexureTypeFlag As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_AnnexureEntryType, GetType(String))
            Dim Col_ManualBFWDFlag As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_AnnexureTypeFlag, GetType(String))
            ' A Decimal column at ordinal 41, placed between String columns, so a loop that walks
            ' this stretch by position meets mixed types.
            Dim gl_tot_qtr_amt As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_TotQTRAmt, GetType(Decimal))
            Dim GL_Col_CmpntNarration As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_LowValueAsset, GetType(String))
            ' Integer rather than Decimal, at ordinal 43, so values set here that have a fraction
            ' are converted to a whole number when stored.
            Dim GL_Col_CeilingLimit As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_CeilingLimit, GetType(Integer))
            Dim col_nature As DataColumn = dtgrid.Columns.Add(AppSetting.Gl_col_nature, GetType(String))
            Dim GL_Col_ScheduleI As DataColumn = dtgrid.Columns.Add(AppSetting.GL__Col_DHeadSno, GetType(String))
            Dim GL_ScheduleDep_RateNewFY As DataColumn = dtgrid.Columns.Add(AppSetting.Gl_col_AsOnPreYr, GetType(String))
            Dim GL_Col_ScheduleDep_RateNewFYReassessmentExisting As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_TAXDepreciationRate, GetType(String))
            Dim GL_Col_AdditionDeletionDateToACquisitionCostOpenAmt_Dr As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_NetYr1, GetType(String))
            Dim GL_ScheduleDep_AssessPreviousFY As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_NetYr2, GetType(String))
            Dim GL_Col_AdditionDeletionDateToACquisitionCostClosingAmt_Cr As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_AdditiondeletionDate, GetType(String))
            Dim GL_ScheduleDep_AssetsBroughtHeld As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_DeletionCarryingAmt, GetType(String))
            Dim GL_ScheduleDep_AssetsBroughtHeld2ndInYear As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_AdditionAmt, GetType(String))
            ' An Integer column at ordinal 53 inside a run of String columns. Its local variable
            ' name is not the same as the AppSetting name used for the column, and the column name
            ' is what the table keys on.
            Dim Col_AdditionAmt As DataColumn = dtgrid.Columns.Add(AppSetting.Gl_Col_FlagNo, GetType(Integer))
            Dim col_locations As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_CmpAsopreYr, GetType(String))
            Dim col_dateofvalue As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_CmpDeprRate, GetType(String))
            Dim col_balanceasonpreyr As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_CmpAddition, GetType(String))
            Dim col_onAdditionin_year As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_CmpAmortization, GetType(String))
            Dim GL_Col_ScheduleDep_AdditionDeletion_Sold_Discard_Retirement As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_CmpDeletion, GetType(String))
            Dim col_amt_disallowed As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_CmpTotalBalance, GetType(String))
            Dim GL_ScheduleDep_SubsequentSale_addi_retire As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_CmpImpairment, GetType(String))
            Dim col_remarks_081111 As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_CmpCurrentYrDeprAmt, GetType(String))
            Dim col_remarks_051111 As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_CmpDeprUpto, GetType(String))
            ' The String columns at ordinals 54 to 65 store their values as text, so any
            ' arithmetic on them needs a conversion first.
            Dim col_flexi As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_Flexi, GetType(String))
            Dim Col_TagRemoveForDepreciation As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_DeprRate, GetType(String))
            Dim col_narrcomponents As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_AssetRAsOnPreYr, GetType(String))
            ' Four Decimal columns at ordinals 66 to 69 follow twelve String columns.
            Dim col_rstq1 As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_AssetRAddition, GetType(Decimal))
            Dim col_rstq2 As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_AssetRAmortization, GetType(Decimal))
            Dim col_rstq3 As DataColumn = dtgrid.Columns.Add(AppSetting.GL_col_AssetRDeletion, GetType(Decimal))
            Dim col_rstq4 As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_AssetRTotalBalance, GetType(Decimal))
            ' The final String column at ordinal 70, which makes seventy-one columns in total.
            Dim Col_CmpntProvOption As DataColumn = dtgrid.Columns.Add(AppSetting.GL_Col_PAstRDeprRate, GetType(String))

        Catch ex As Exception

        End Try
    End Sub

End Class

End Namespace
