' Turns enum values into Chinese display labels and builds pick-list strings from them for grid
' drop-downs. Each Get...Desc function maps one enum through a Select Case and returns an empty
' string for any value it does not name, so callers always get text back. The list builders
' produce header|#code;label|#code;label, where code is the enum's integer value and label comes
' from the matching Get...Desc call. MultiColumnDropDown's constructor parses this layout, keeping
' the code as hidden row data and showing the label.
Option Strict Off
Option Explicit On
Public Module ModuleCommon


    ''' <summary>
    ''' ComparerListString calls this for each code it lists, so a member added to Enum_Comparer
    ''' also needs a case here or its drop-down entry shows no text.
    ''' </summary>
    Function GetComparerDesc(ByVal eComparer As Enum_Comparer) As String

        Select Case eComparer
            Case Enum_Comparer.EC_Equal
                GetComparerDesc = "等于"
            Case Enum_Comparer.EC_NotEqual
                GetComparerDesc = "不等于"
            Case Enum_Comparer.EC_Great
                GetComparerDesc = "大于"
            Case Enum_Comparer.EC_GreatEqual
                GetComparerDesc = "大于等于"
            Case Enum_Comparer.EC_Less
                GetComparerDesc = "小于"
            Case Enum_Comparer.EC_LessEqual
                GetComparerDesc = "小于等于"
            Case Enum_Comparer.EC_Include
                GetComparerDesc = "包含"
            Case Enum_Comparer.EC_NotInclude
                GetComparerDesc = "不包含"
            Case Enum_Comparer.EC_Like
                GetComparerDesc = "象"
            Case Enum_Comparer.EC_NotLike
                GetComparerDesc = "不象"
            Case Enum_Comparer.EC_Empty
                GetComparerDesc = "为空"
            Case Enum_Comparer.EC_NotEmpty
                GetComparerDesc = "不为空"
            Case Enum_Comparer.EC_True
                GetComparerDesc = "为真"
            Case Enum_Comparer.EC_False
                GetComparerDesc = "为假"
            Case Else
                GetComparerDesc = ""
        End Select

    End Function

    ''' <summary>
    ''' Builds the operator pick list: the header 符号 first, then one #code;label entry per operator
    ''' in enum order. With bEditable the string begins with |, and MultiColumnDropDown strips a
    ''' single leading | before splitting, so the prefix adds no empty row there.
    ''' </summary>
    Function ComparerListString(Optional ByVal bEditable As Boolean = False) As String
        Dim I As Long
        Dim str As String = ""

        If bEditable Then
            str = "|"
        End If
        str = str + "符号"
        ' Walks every integer from EC_Equal to EC_False, so those members must stay contiguous. A
        ' value in a gap gets an entry with an empty label from GetComparerDesc.
        For I = Enum_Comparer.EC_Equal To Enum_Comparer.EC_False
            ' CType of the Long counter writes the code as decimal text; a member whose value is 5
            ' gives the entry |#5; followed by its label, and the drop-down hands the 5 back as
            ' item data.
            str = str + "|" + "#" + CType(I, String) + ";" + _
                GetComparerDesc(CType(I, Enum_Comparer))
        Next
        ComparerListString = str
    End Function


    Function GetOrAndDesc(ByVal eOA As Enum_OrAnd) As String

        Select Case eOA
            Case Enum_OrAnd.OA_And
                GetOrAndDesc = "而且"
            Case Enum_OrAnd.OA_Or
                GetOrAndDesc = "或者"
            Case Else
                GetOrAndDesc = ""
        End Select

    End Function

    ''' <summary>
    ''' Written out by hand rather than looped, so Or is listed before And whatever their enum
    ''' values, and the header 或/且 becomes the drop-down's fixed first row. The labels here are
    ''' literals, not taken from GetOrAndDesc, so the two must be changed together.
    ''' </summary>
    Function OrAndListString() As String
        Return "或/且|#" + CType(Enum_OrAnd.OA_Or, String) + ";或者|#" _
            + CType(Enum_OrAnd.OA_And, String) + ";而且"
    End Function

    ''' <summary>
    ''' Maps twelve TextAlignEnum members to short position labels; any other alignment value yields
    ''' an empty string, which GetAlignmentListString never meets because it only asks about these
    ''' twelve.
    ''' </summary>
    Function GetAlignmentDesc(ByVal eAlign As C1.Win.C1FlexGrid.TextAlignEnum) As String

        Select Case eAlign
            Case C1.Win.C1FlexGrid.TextAlignEnum.LeftTop
                GetAlignmentDesc = "左上"
            Case C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                GetAlignmentDesc = "左中"
            Case C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom
                GetAlignmentDesc = "左下"
            Case C1.Win.C1FlexGrid.TextAlignEnum.CenterTop
                GetAlignmentDesc = "中上"
            Case C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                GetAlignmentDesc = "中中"
            Case C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom
                GetAlignmentDesc = "中下"
            Case C1.Win.C1FlexGrid.TextAlignEnum.RightTop
                GetAlignmentDesc = "右上"
            Case C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                GetAlignmentDesc = "右中"
            Case C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
                GetAlignmentDesc = "右下"
            Case C1.Win.C1FlexGrid.TextAlignEnum.GeneralTop
                GetAlignmentDesc = "上"
            Case C1.Win.C1FlexGrid.TextAlignEnum.GeneralCenter
                GetAlignmentDesc = "中"
            Case C1.Win.C1FlexGrid.TextAlignEnum.GeneralBottom
                GetAlignmentDesc = "下"
            Case Else
                GetAlignmentDesc = ""
        End Select

    End Function

    ''' <summary>
    ''' Header 文字对齐, then twelve entries in a fixed order: left, center, right and general, each as
    ''' top, center, bottom. The order of these statements is the order of the rows in the
    ''' drop-down, and a member not listed here cannot be picked from it.
    ''' </summary>
    Function GetAlignmentListString() As String
        Dim str As String = "文字对齐"
        ' Each step appends |#code;label, the code being the alignment value as integer text, so
        ' the drop-down returns it as item data.
        str = str + "|#" + CType(C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, String) + _
            ";" + GetAlignmentDesc(C1.Win.C1FlexGrid.TextAlignEnum.LeftTop)
        str = str + "|#" + CType(C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter, String) + _
           ";" + GetAlignmentDesc(C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter)
        str = str + "|#" + CType(C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, String) + _
          ";" + GetAlignmentDesc(C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom)
        str = str + "|#" + CType(C1.Win.C1FlexGrid.TextAlignEnum.CenterTop, String) + _
        ";" + GetAlignmentDesc(C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
        str = str + "|#" + CType(C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter, String) + _
        ";" + GetAlignmentDesc(C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
        str = str + "|#" + CType(C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, String) + _
       ";" + GetAlignmentDesc(C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom)
        str = str + "|#" + CType(C1.Win.C1FlexGrid.TextAlignEnum.RightTop, String) + _
       ";" + GetAlignmentDesc(C1.Win.C1FlexGrid.TextAlignEnum.RightTop)
        str = str + "|#" + CType(C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, String) + _
      ";" + GetAlignmentDesc(C1.Win.C1FlexGrid.TextAlignEnum.RightCenter)
        str = str + "|#" + CType(C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, String) + _
     ";" + GetAlignmentDesc(C1.Win.C1FlexGrid.TextAlignEnum.RightBottom)
        str = str + "|#" + CType(C1.Win.C1FlexGrid.TextAlignEnum.GeneralTop, String) + _
   ";" + GetAlignmentDesc(C1.Win.C1FlexGrid.TextAlignEnum.GeneralTop)
        str = str + "|#" + CType(C1.Win.C1FlexGrid.TextAlignEnum.GeneralCenter, String) + _
";" + GetAlignmentDesc(C1.Win.C1FlexGrid.TextAlignEnum.GeneralCenter)
        str = str + "|#" + CType(C1.Win.C1FlexGrid.TextAlignEnum.GeneralBottom, String) + _
         ";" + GetAlignmentDesc(C1.Win.C1FlexGrid.TextAlignEnum.GeneralBottom)
        Return str
    End Function

    ''' <summary>
    ''' Labels each PrinterResolutionKind member; an integer cast to the enum that matches none of
    ''' these reaches Case Else and gets an empty string rather than an exception.
    ''' </summary>
    Function GetPrinterResolutionDesc(ByVal r As Printing.PrinterResolutionKind) As String

        Select Case r
            Case Printing.PrinterResolutionKind.Custom
                GetPrinterResolutionDesc = "自定义"
            Case Printing.PrinterResolutionKind.Draft
                GetPrinterResolutionDesc = "草图"
            Case Printing.PrinterResolutionKind.High
                GetPrinterResolutionDesc = "最佳"
            Case Printing.PrinterResolutionKind.Low
                GetPrinterResolutionDesc = "最低"
            Case Printing.PrinterResolutionKind.Medium
                GetPrinterResolutionDesc = "正常"
            Case Else
                GetPrinterResolutionDesc = ""
        End Select

    End Function

    ''' <summary>
    ''' Labels each PaperSourceKind member, keeping Manual and ManualFeed apart as separate labels;
    ''' anything unmatched, including a value cast from an integer the enum does not name, gives an
    ''' empty string.
    ''' </summary>
    Function GetPaperFromDesc(ByVal f As Printing.PaperSourceKind) As String

        Select Case f
            Case Printing.PaperSourceKind.AutomaticFeed
                GetPaperFromDesc = "自动送入的纸张"
            Case Printing.PaperSourceKind.Cassette
                GetPaperFromDesc = "卡式纸盒"
            Case Printing.PaperSourceKind.Custom
                GetPaperFromDesc = "打印机特定的纸张来源"
            Case Printing.PaperSourceKind.Envelope
                GetPaperFromDesc = "信封"
            Case Printing.PaperSourceKind.FormSource
                GetPaperFromDesc = "打印机默认的送纸盒"
            Case Printing.PaperSourceKind.LargeCapacity
                GetPaperFromDesc = "打印机的大容量纸盒"
            Case Printing.PaperSourceKind.LargeFormat
                GetPaperFromDesc = "大纸"
            Case Printing.PaperSourceKind.Lower
                GetPaperFromDesc = "打印机的下层纸盒"
            Case Printing.PaperSourceKind.Manual
                GetPaperFromDesc = "以手动方式送入的纸张"
            Case Printing.PaperSourceKind.ManualFeed
                GetPaperFromDesc = "以手动方式送入的信封"
            Case Printing.PaperSourceKind.Middle
                GetPaperFromDesc = "打印机的中层纸盒"
            Case Printing.PaperSourceKind.SmallFormat
                GetPaperFromDesc = "小纸"
            Case Printing.PaperSourceKind.TractorFeed
                GetPaperFromDesc = "牵引器送纸"
            Case Printing.PaperSourceKind.Upper
                GetPaperFromDesc = "打印机的上层纸盒"
            Case Else
                GetPaperFromDesc = ""
        End Select

    End Function

End Module

''' <summary>
''' Placeholder tokens kept as public constants so all code that writes or searches for a token uses
''' the same spelling. Most start with #, the page tokens are wrapped in @@, and ST, ET, FID, FCN,
''' WGID and WGN carry no marker. #M is a prefix of #MOID, so a plain substring replacement must
''' handle #MOID before #M or it will split that token.
''' </summary>
Module ModuleInsertSymbols
    Public Const C_InsertPage As String = "@@PageNo@@"
    Public Const C_InsertPageCount As String = "@@PageCount@@"
    Public Const C_InsertTitle As String = "#T"
    Public Const C_InsertDate As String = "#CD"
    Public Const C_InsertTime As String = "#CM"
    Public Const C_InsertCompanyName As String = "#CN"
    Public Const C_InsertPreparer As String = "#R"
    Public Const C_InsertDeptID As String = "#DI"
    Public Const C_InsertDeptName As String = "#DN"
    Public Const C_InsertProcID As String = "#PRCI"
    Public Const C_InsertProcName As String = "#PRCN"
    Public Const C_InsertMOrderID As String = "#MOID"
    Public Const C_InsertProdID As String = "#PRDI"
    Public Const C_InsertProdName As String = "#PRDN"
    Public Const C_InsertPrepareDate As String = "#PD"
    Public Const C_InsertBeginDate As String = "#SD"
    Public Const C_InsertEndDate As String = "#ED"
    Public Const C_InsertCompleteBeginDate As String = "#CSD"
    Public Const C_InsertCompleteEndDate As String = "#CED"
    Public Const C_InsertBeginTime As String = "ST"
    Public Const C_InsertEndTime As String = "ET"
    Public Const C_InsertPlanName As String = "#PLN"
    Public Const C_InsertYear As String = "#Y"
    Public Const C_InsertMonth As String = "#M"
    Public Const C_InsertWorkType As String = "#WT"
    Public Const C_InsertFaciID As String = "FID"
    Public Const C_InsertFaciName As String = "FCN"
    Public Const C_InsertWorkGroupID As String = "WGID"
    Public Const C_InsertWorkGroupName As String = "WGN"
    Public Const C_InsertEmpID As String = "#EMPID"
    Public Const C_InsertEmpName As String = "#EMPN"
End Module
