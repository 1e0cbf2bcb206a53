Option Explicit On 

Imports ComFun.ModuleCommonFunction
Imports ComFun
Imports System.Xml
Imports System.Drawing
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Preview

''' <summary>
''' Holds print setup values in the base class's named property store and nests a grid format and an
''' insert-symbol list. It can be saved either as XML through XmlSerialize and XmlDeSerialize, or
''' through runtime serialization with GetObjectData and the info constructor. The two forms write
''' enums differently: by name in XML and as integers in runtime serialization.
''' </summary>
<Serializable()> _
Public Class clsPageSetup
    Inherits clsPSObject
    Implements System.Runtime.Serialization.ISerializable
    '----------------------------------------------
    ' dataStruct
    '----------------------------------------------
    Public Property PageSettings() As Printing.PageSettings
        Get
            Return DirectCast(PropertyValue("PageSettings"), Printing.PageSettings)
        End Get
        Set(ByVal Value As Printing.PageSettings)
            ' Unlike the other setters there is no equality check, so assigning even the same
            ' object marks the setup Modified.
            PropertyValue("PageSettings") = Value
            Modified = True
        End Set
    End Property
    Public Property PrinterName() As String
        Get
            Return CType(PropertyValue("PrinterName"), String)
        End Get
        Set(ByVal Value As String)
            ' StrComp with CompareMethod.Text ignores letter case. Changing only the case of the
            ' name, e.g. from lowercase to the same name in capitals, keeps the old value and
            ' leaves Modified unchanged.
            If StrComp(Value, CType(PropertyValue("PrinterName"), String), CompareMethod.Text) = 0 Then Exit Property
            PropertyValue("PrinterName") = Value
            Modified = True
        End Set
    End Property
    Public Property AlignHCenter() As Boolean
        Get
            Return CType(PropertyValue("AlignHCenter"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            ' Exits early when the value is unchanged, so Modified only turns True on a real
            ' change.
            If PropertyValue("AlignHCenter") = Value Then Exit Property
            PropertyValue("AlignHCenter") = Value
            Modified = True
        End Set
    End Property
    Public Property AlignVCenter() As Boolean
        Get
            Return CType(PropertyValue("AlignVCenter"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If PropertyValue("AlignVCenter") = Value Then Exit Property
            PropertyValue("AlignVCenter") = Value
            Modified = True
        End Set
    End Property
    Public Property PageHeader() As String
        Get
            Return CType(PropertyValue("PageHeader"), String)
        End Get
        Set(ByVal Value As String)
            ' Case-insensitive like PrinterName, so a header that differs only in letter case is
            ' not stored.
            If StrComp(CType(PropertyValue("PageHeader"), String), Value, CompareMethod.Text) = 0 Then Exit Property
            PropertyValue("PageHeader") = Value
            Modified = True
        End Set
    End Property
    Public Property PageFooter() As String
        Get
            Return CType(PropertyValue("PageFooter"), String)
        End Get
        Set(ByVal Value As String)
            If StrComp(CType(PropertyValue("PageFooter"), String), Value, CompareMethod.Text) = 0 Then Exit Property
            PropertyValue("PageFooter") = Value
            Modified = True
        End Set
    End Property
    Public Property PageFooterAlign() As TextAlignEnum
        Get
            Return CType(PropertyValue("PageFooterAlign"), TextAlignEnum)
        End Get
        Set(ByVal Value As TextAlignEnum)
            ' Compares the stored enum with the new one; an equal alignment leaves Modified as it
            ' was.
            If PropertyValue("PageFooterAlign") = Value Then Exit Property
            PropertyValue("PageFooterAlign") = Value
            Modified = True
        End Set
    End Property
    Public Property PageFooterFont() As Font
        Get
            Return CType(PropertyValue("PageFooterFont"), Font)
        End Get
        Set(ByVal Value As Font)
            ' Font.Equals compares by value. Assigning a new Font with the same family, size and
            ' style counts as no change.
            If Value.Equals(PropertyValue("PageFooterFont")) Then Exit Property
            PropertyValue("PageFooterFont") = Value
            Modified = True
        End Set
    End Property
    Public Property PageFooterForeColor() As Color
        Get
            Return CType(PropertyValue("PageFooterForeColor"), Drawing.Color)
        End Get
        Set(ByVal Value As Color)
            ' Color.Equals compares the named-color state as well as ARGB. Color.Black and
            ' Color.FromArgb of the same value are therefore not equal here and set Modified.
            If Value.Equals(PropertyValue("PageFooterForeColor")) Then Exit Property
            PropertyValue("PageFooterForeColor") = Value
            Modified = True
        End Set
    End Property
    Public Property Caption() As String
        Get
            Return CType(PropertyValue("Caption"), String)
        End Get
        Set(ByVal Value As String)
            PropertyValue("Caption") = Value
            ' Caption is for display, neednot set Modified property
        End Set
    End Property

    Public Overrides Property WholeModified() As Boolean
        Get
            ' Reports a change if either this object's own properties or the nested grid format
            ' changed. The setter sets or clears both together.
            Return Modified Or FlexFormat.WholeModified
        End Get
        Set(ByVal Value As Boolean)
            Modified = Value
            FlexFormat.WholeModified = Value
        End Set
    End Property

    '----------------------------------------------
    ' method
    '----------------------------------------------
    Public Function DoSetup() As Boolean
        ' The dialog edits clones of FlexFormat and PageSettings, so a cancelled dialog leaves
        ' this object's values untouched.
        Dim dlg As New dlgPageSetup
        dlg.FlexFormat = CType(FlexFormat.Clone, clsFlexFormat)
        dlg.InsertSymbols = InsertSymbols
        dlg.PrinterName = PrinterName
        dlg.PageSettings = CType(PageSettings.Clone, System.Drawing.Printing.PageSettings)
        dlg.PageFooter = PageFooter
        dlg.PageHeader = PageHeader
        dlg.PageFooterAlign = PageFooterAlign
        dlg.PageFooterFont = PageFooterFont
        dlg.PageFooterForeColor = PageFooterForeColor
        dlg.AlignHCenter = AlignHCenter
        dlg.AlignVCenter = AlignVCenter
        If dlg.ShowDialog() = DialogResult.OK Then
            ' Copies back through the property setters, so each setter's equality check decides
            ' which fields set Modified. FlexFormat is a field and is replaced by a further clone
            ' of the dialog's copy.
            FlexFormat = CType(dlg.FlexFormat.Clone, clsFlexFormat)
            PrinterName = dlg.PrinterName
            PageSettings = dlg.PageSettings
            PageFooter = dlg.PageFooter
            PageHeader = dlg.PageHeader
            PageFooterAlign = dlg.PageFooterAlign
            PageFooterFont = dlg.PageFooterFont
            PageFooterForeColor = dlg.PageFooterForeColor
            AlignHCenter = dlg.AlignHCenter
            AlignVCenter = dlg.AlignVCenter
            ' The result stays False, the Boolean default, when the dialog is not closed with OK.
            DoSetup = True
        End If
        ' The dialog is disposed on both paths; all results are read before this point.
        dlg.Dispose()
        dlg = Nothing
    End Function
    Public Sub SetupPreview(ByVal vp As C1PrintPreviewControl)
        With vp
            ' Clears the preview document first, so a document laid out for the old settings is
            ' not left showing.
            .Document = Nothing
            ' With no printer name, the pane's printer and page settings are left as they were.
            If IsEmptyStr(PrinterName) Then Exit Sub
            .PreviewPane.PrinterSettings.PrinterName = PrinterName
            .PreviewPane.PageSettings = PageSettings
        End With
    End Sub
    ''' <summary>
    ''' Filled by InitialInsertSymbols and written by both serializers. The constructor replaces
    ''' this initial instance.
    ''' </summary>
    Public InsertSymbols As New clsInsertSymbols
    Public Sub InitialInsertSymbols()
        With InsertSymbols
            ' Clearing first lets the method be called repeatedly without duplicating the seven
            ' entries. Each entry pairs a symbol constant with text passed through Map_S_T.
            .Clear()
            .Add(C_InsertPage, Map_S_T("页号"))
            .Add(C_InsertPageCount, Map_S_T("页数"))
            .Add(C_InsertTitle, Map_S_T("标题"))
            .Add(C_InsertDate, Map_S_T("日期"))
            .Add(C_InsertTime, Map_S_T("时间"))
            .Add(C_InsertCompanyName, Map_S_T("公司名称"))
            .Add(C_InsertPreparer, Map_S_T("制表人"))
        End With
    End Sub
    ''' <summary>
    ''' Registers every property with a default in the base store. Each getter and setter in this
    ''' class reads one of these keys.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        AddProp("PageSettings", New System.Drawing.Printing.PageSettings)
        ' PageSettings must be added before this line, because the PrinterName default is read
        ' from the new PageSettings' printer settings.
        AddProp("PrinterName", PageSettings.PrinterSettings.PrinterName)
        AddProp("AlignHCenter", False)
        AddProp("AlignVCenter", False)
        AddProp("PageHeader", "")
        ' The default footer text carries two placeholders in the [@@...@@] form.
        AddProp("PageFooter", "第[@@PageNo@@]页 共[@@PageCount@@]页")
        AddProp("PageFooterAlign", TextAlignEnum.RightCenter)
        AddProp("PageFooterFont", New System.Drawing.Font(New FontFamily("宋体"), 9))
        AddProp("PageFooterForeColor", Color.Black)
        AddProp("Caption", "")

        ' Both nested objects are recreated here. This replaces the instances from the field
        ' initializers, which run after MyBase.New and before this line.
        FlexFormat = New clsFlexFormat
        InsertSymbols = New clsInsertSymbols
    End Sub
    Public FlexFormat As New clsFlexFormat
    ''' <summary>
    ''' Flattens the setup into attributes of one root element plus two child elements and returns
    ''' the XML text. XmlDeSerialize reads the same attribute names back.
    ''' </summary>
    Public Overrides Function XmlSerialize() As String
        Dim doc As New XmlDocument
        Dim root As XmlElement = doc.CreateElement("root")
        With root
            ' PageSettings 
            ' no PageSetting.PrintController
            ' no PageSetting.PrinterSettings.FromPage
            ' no PageSetting.PrinterSettings.ToPage
            ' no PageSetting.PrinterSettings.PrintRange
            .SetAttribute("PageSettings_Color", PageSettings.Color.ToString)
            .SetAttribute("PageSettings_Landscape", PageSettings.Landscape.ToString)
            ' Enums are written by name through ToString, e.g. a PaperKind of A4 becomes the text
            ' A4, which XmlDeSerialize turns back with Enum.Parse.
            .SetAttribute("PageSettings_PaperSize_Kind", PageSettings.PaperSize.Kind.ToString)
            ' Name, height and width are written for every paper size, but on load they are used
            ' only when the kind is Custom.
            .SetAttribute("PageSettings_PaperSize_PaperName", PageSettings.PaperSize.PaperName.ToString)
            .SetAttribute("PageSettings_PaperSize_Height", PageSettings.PaperSize.Height.ToString)
            .SetAttribute("PageSettings_PaperSize_Width", PageSettings.PaperSize.Width.ToString)
            ' Paper source and resolution are saved only by their identifying values; on load they
            ' are looked up again in the printer's own lists.
            .SetAttribute("PageSettings_PaperSource_SourceName", PageSettings.PaperSource.SourceName.ToString)
            .SetAttribute("PageSettings_PrinterResolution_Kind", PageSettings.PrinterResolution.Kind.ToString)
            .SetAttribute("PageSettings_PrinterResolution_X", PageSettings.PrinterResolution.X.ToString)
            .SetAttribute("PageSettings_PrinterResolution_Y", PageSettings.PrinterResolution.Y.ToString)
            .SetAttribute("PageSettings_Margins_Bottom", PageSettings.Margins.Bottom.ToString)
            .SetAttribute("PageSettings_Margins_Left", PageSettings.Margins.Left.ToString)
            .SetAttribute("PageSettings_Margins_Right", PageSettings.Margins.Right.ToString)
            .SetAttribute("PageSettings_Margins_Top", PageSettings.Margins.Top.ToString)
            .SetAttribute("PrinterName", PrinterName.ToString)
            .SetAttribute("AlignHCenter", AlignHCenter.ToString)
            .SetAttribute("AlignVCenter", AlignVCenter.ToString)
            .SetAttribute("PageHeader", PageHeader.ToString)
            .SetAttribute("PageFooter", PageFooter.ToString)
            .SetAttribute("PageFooterAlign", PageFooterAlign.ToString)
            ' The font is binary-serialized and its bytes hex-encoded into the attribute;
            ' XmlDeSerialize reverses both steps.
            Dim fontBytes As Byte() = SerializeObject(PageFooterFont)
            .SetAttribute("PageFooterFont", New Utility.HexEncoding().ToString(fontBytes))
            ' Stored as the signed ARGB integer, e.g. opaque black gives -16777216, and rebuilt
            ' with Color.FromArgb.
            .SetAttribute("PageFooterForeColor", PageFooterForeColor.ToArgb.ToString)
            .SetAttribute("Caption", Caption.ToString)

            Dim xmlChild As XmlElement

            ' Each nested object writes its own XML, which becomes the inner XML of a named child
            ' element.
            xmlChild = doc.CreateElement("FlexFormat")
            xmlChild.InnerXml = FlexFormat.XmlSerialize()
            .AppendChild(xmlChild)

            xmlChild = doc.CreateElement("InsertSymbols")
            xmlChild.InnerXml = InsertSymbols.XmlSerialize()
            .AppendChild(xmlChild)
        End With

        doc.AppendChild(root)
        Return doc.InnerXml
    End Function
    ''' <summary>
    ''' Rebuilds the setup from XmlSerialize output. Returns False when there is no document element
    ''' and True once every value is applied. A missing or malformed attribute makes its conversion
    ''' throw, and nothing here catches it.
    ''' </summary>
    Public Overrides Function XmlDeSerialize(ByVal strXML As String) As Boolean
        Dim doc As New XmlDocument
        doc.LoadXml(strXML)

        Dim root As XmlElement
        Dim xmlChild As XmlElement

        root = doc.DocumentElement
        If root Is Nothing Then Exit Function

        With root
            PrinterName = .GetAttribute("PrinterName")
            ' The printer name is applied to PageSettings first, because the paper size, source
            ' and resolution lists searched below come from that printer's settings.
            PageSettings.PrinterSettings.PrinterName = PrinterName
            PageSettings.Color = CType(.GetAttribute("PageSettings_Color"), Boolean)
            PageSettings.Landscape = CType(.GetAttribute("PageSettings_Landscape"), Boolean)
            Dim enumKind As Printing.PaperKind
            Dim strPaperName As String = ""
            enumKind = CType(System.Enum.Parse(GetType(Printing.PaperKind), .GetAttribute("PageSettings_PaperSize_Kind")), Printing.PaperKind)
            strPaperName = .GetAttribute("PageSettings_PaperSize_PaperName")
            If enumKind = Printing.PaperKind.Custom Then
                ' Only a custom paper size takes a name and size.
                PageSettings.PaperSize = New Printing.PaperSize
                PageSettings.PaperSize.PaperName = strPaperName
                PageSettings.PaperSize.Height = CType(.GetAttribute("PageSettings_PaperSize_Height"), Integer)
                PageSettings.PaperSize.Width = CType(.GetAttribute("PageSettings_PaperSize_Width"), Integer)
            Else
                ' Other kinds are matched by paper name in the printer's list; if no name matches,
                ' the current PaperSize is kept.
                For Each paperSize As Printing.PaperSize In PageSettings.PrinterSettings.PaperSizes
                    If paperSize.PaperName = strPaperName Then
                        PageSettings.PaperSize = paperSize
                        Exit For
                    End If
                Next
            End If
            Dim SourceName As String = ""
            SourceName = .GetAttribute("PageSettings_PaperSource_SourceName")
            ' The source is matched by name; with no match, the existing source stays.
            For Each paperSource As Printing.PaperSource In PageSettings.PrinterSettings.PaperSources
                If paperSource.SourceName = SourceName Then
                    PageSettings.PaperSource = paperSource
                    Exit For
                End If
            Next
            Dim Kind As Printing.PrinterResolutionKind
            Dim X As Integer, Y As Integer
            Kind = CType(System.Enum.Parse(GetType(Printing.PrinterResolutionKind), .GetAttribute("PageSettings_PrinterResolution_Kind")), Printing.PrinterResolutionKind)
            X = CType(.GetAttribute("PageSettings_PrinterResolution_X"), Integer)
            Y = CType(.GetAttribute("PageSettings_PrinterResolution_Y"), Integer)
            For Each printerResolution As Printing.PrinterResolution In PageSettings.PrinterSettings.PrinterResolutions
                ' A resolution is taken only when kind, X and Y all match. For example, saved
                ' values of Custom, 600 and 600 need an entry with those same three values.
                If printerResolution.Kind = Kind And printerResolution.X = X And printerResolution.Y = Y Then
                    PageSettings.PrinterResolution = printerResolution
                    Exit For
                End If
            Next
            ' Margins are set one by one on the existing Margins object, in the hundredths of an
            ' inch that PageSettings uses.
            PageSettings.Margins.Bottom = CType(.GetAttribute("PageSettings_Margins_Bottom"), Integer)
            PageSettings.Margins.Left = CType(.GetAttribute("PageSettings_Margins_Left"), Integer)
            PageSettings.Margins.Right = CType(.GetAttribute("PageSettings_Margins_Right"), Integer)
            PageSettings.Margins.Top = CType(.GetAttribute("PageSettings_Margins_Top"), Integer)
            ' CType accepts the True and False text written by Boolean.ToString.
            AlignHCenter = CType(.GetAttribute("AlignHCenter"), Boolean)
            AlignVCenter = CType(.GetAttribute("AlignVCenter"), Boolean)
            PageHeader = .GetAttribute("PageHeader")
            PageFooter = .GetAttribute("PageFooter")
            PageFooterAlign = CType(System.Enum.Parse(GetType(TextAlignEnum), .GetAttribute("PageFooterAlign")), TextAlignEnum)

            ' Hex text is turned back into bytes and then passed to DeserializeObject. The
            ' DirectCast throws if the result is not a Font.
            Dim ser As New Utility.HexEncoding()
            Dim fontstr As String = .GetAttribute("PageFooterFont")
            Dim fontBytes As Byte() = ser.GetBytes(fontstr, 0)
            PageFooterFont = DirectCast(DeserializeObject(fontBytes), System.Drawing.Font)

            ' CInt parses the signed integer text written from ToArgb.
            PageFooterForeColor = Color.FromArgb(CInt(.GetAttribute("PageFooterForeColor")))
            Caption = .GetAttribute("Caption")

            ' Item returns the first child element with that name, and each nested object loads
            ' from that element's inner XML.
            xmlChild = .Item("InsertSymbols")
            InsertSymbols.XmlDeSerialize(xmlChild.InnerXml)
            xmlChild = .Item("FlexFormat")
            FlexFormat.XmlDeSerialize(xmlChild.InnerXml)
        End With
        doc = Nothing
        XmlDeSerialize = True
    End Function
    ''' <summary>
    ''' Runtime deserialization constructor. Me.New first gives every property its default. On Error
    ''' Resume Next then skips any entry that is missing or fails to convert, so that property keeps
    ''' its default.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        Me.New()
        On Error Resume Next
        With info
            ' The type arguments come from the current defaults, String here, matching what
            ' GetObjectData stored.
            PrinterName = CType(.GetValue("PrinterName", PrinterName.GetType), String)
            ' As in XmlDeSerialize, the printer is set before its paper, source and resolution
            ' lists are searched.
            PageSettings.PrinterSettings.PrinterName = PrinterName
            PageSettings.Color = .GetBoolean("PageSettings_Color")
            PageSettings.Landscape = .GetBoolean("PageSettings_Landscape")
            Dim enumKind As Printing.PaperKind
            Dim strPaperName As String = ""
            ' GetObjectData stored the kind as an Integer, so it is read as Int32 and cast to the
            ' enum.
            enumKind = CType(.GetValue("PageSettings_PaperSize_Kind", 0.GetType), Printing.PaperKind)
            strPaperName = CType(.GetValue("PageSettings_PaperSize_PaperName", PageSettings.PaperSize.PaperName.GetType), String)
            If enumKind = Printing.PaperKind.Custom Then
                ' Only a custom paper size takes a name and size.
                PageSettings.PaperSize = New Printing.PaperSize
                PageSettings.PaperSize.PaperName = strPaperName
                PageSettings.PaperSize.Height = CType(.GetValue("PageSettings_PaperSize_Height", PageSettings.PaperSize.Height.GetType), Integer)
                PageSettings.PaperSize.Width = CType(.GetValue("PageSettings_PaperSize_Width", PageSettings.PaperSize.Width.GetType), Integer)
            Else
                For Each paperSize As Printing.PaperSize In PageSettings.PrinterSettings.PaperSizes
                    If paperSize.PaperName = strPaperName Then
                        PageSettings.PaperSize = paperSize
                        Exit For
                    End If
                Next
            End If
            Dim SourceName As String = ""
            SourceName = CType(.GetValue("PageSettings_PaperSource_SourceName", PageSettings.PaperSource.SourceName.GetType), String)
            For Each paperSource As Printing.PaperSource In PageSettings.PrinterSettings.PaperSources
                If paperSource.SourceName = SourceName Then
                    PageSettings.PaperSource = paperSource
                    Exit For
                End If
            Next
            Dim Kind As Printing.PrinterResolutionKind
            Dim X As Integer, Y As Integer
            Kind = CType(.GetValue("PageSettings_PrinterResolution_Kind", 0.GetType), Printing.PrinterResolutionKind)
            X = CType(.GetValue("PageSettings_PrinterResolution_X", X.GetType), Integer)
            Y = CType(.GetValue("PageSettings_PrinterResolution_Y", Y.GetType), Integer)
            For Each printerResolution As Printing.PrinterResolution In PageSettings.PrinterSettings.PrinterResolutions
                If printerResolution.Kind = Kind And printerResolution.X = X And printerResolution.Y = Y Then
                    PageSettings.PrinterResolution = printerResolution
                    Exit For
                End If
            Next
            PageSettings.Margins.Bottom = CType(.GetValue("PageSettings_Margins_Bottom", PageSettings.Margins.Bottom.GetType), Integer)
            PageSettings.Margins.Left = CType(.GetValue("PageSettings_Margins_Left", PageSettings.Margins.Left.GetType), Integer)
            PageSettings.Margins.Right = CType(.GetValue("PageSettings_Margins_Right", PageSettings.Margins.Right.GetType), Integer)
            PageSettings.Margins.Top = CType(.GetValue("PageSettings_Margins_Top", PageSettings.Margins.Top.GetType), Integer)
            AlignHCenter = CType(.GetValue("AlignHCenter", AlignHCenter.GetType), Boolean)
            AlignVCenter = CType(.GetValue("AlignVCenter", AlignVCenter.GetType), Boolean)
            PageHeader = CType(.GetValue("PageHeader", PageHeader.GetType), String)
            PageFooter = CType(.GetValue("PageFooter", PageFooter.GetType), String)
            PageFooterAlign = CType(.GetValue("PageFooterAlign", 0.GetType), TextAlignEnum)
            ' Font and Color come back as whole objects here, unlike the hex and ARGB text of the
            ' XML form.
            PageFooterFont = CType(.GetValue("PageFooterFont", PageFooterFont.GetType), Font)
            PageFooterForeColor = CType(.GetValue("PageFooterForeColor", PageFooterForeColor.GetType), Color)
            Caption = CType(.GetValue("Caption", Caption.GetType), String)

            ' Nested objects are read back as whole serialized objects, replacing the fresh
            ' instances made by Me.New.
            InsertSymbols = CType(.GetValue("InsertSymbols", New clsInsertSymbols().GetType), clsInsertSymbols)
            FlexFormat = CType(.GetValue("FlexFormat", New clsFlexFormat().GetType), clsFlexFormat)
        End With
    End Sub
    ''' <summary>
    ''' Writes the same values under the same names as XmlSerialize, but stores enums as integers
    ''' and the font, color and nested objects as objects. On Error Resume Next skips any value that
    ''' cannot be read and keeps writing the rest.
    ''' </summary>
    Public Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData
        On Error Resume Next
        With info
            ' PageSettings 
            ' no PageSetting.PrintController
            ' no PageSetting.PrinterSettings.FromPage
            ' no PageSetting.PrinterSettings.ToPage
            ' no PageSetting.PrinterSettings.PrintRange
            .AddValue("PageSettings_Color", PageSettings.Color)
            .AddValue("PageSettings_Landscape", PageSettings.Landscape)
            ' CInt stores the enum's number so the reading constructor can fetch it as Int32.
            .AddValue("PageSettings_PaperSize_Kind", CInt(PageSettings.PaperSize.Kind))
            .AddValue("PageSettings_PaperSize_PaperName", PageSettings.PaperSize.PaperName)
            .AddValue("PageSettings_PaperSize_Height", PageSettings.PaperSize.Height)
            .AddValue("PageSettings_PaperSize_Width", PageSettings.PaperSize.Width)
            .AddValue("PageSettings_PaperSource_SourceName", PageSettings.PaperSource.SourceName)
            .AddValue("PageSettings_PrinterResolution_Kind", CInt(PageSettings.PrinterResolution.Kind))
            .AddValue("PageSettings_PrinterResolution_X", PageSettings.PrinterResolution.X)
            .AddValue("PageSettings_PrinterResolution_Y", PageSettings.PrinterResolution.Y)
            .AddValue("PageSettings_Margins_Bottom", PageSettings.Margins.Bottom)
            .AddValue("PageSettings_Margins_Left", PageSettings.Margins.Left)
            .AddValue("PageSettings_Margins_Right", PageSettings.Margins.Right)
            .AddValue("PageSettings_Margins_Top", PageSettings.Margins.Top)
            .AddValue("PrinterName", PrinterName)
            .AddValue("AlignHCenter", AlignHCenter)
            .AddValue("AlignVCenter", AlignVCenter)
            .AddValue("PageHeader", PageHeader)
            .AddValue("PageFooter", PageFooter)
            .AddValue("PageFooterAlign", CInt(PageFooterAlign))
            .AddValue("PageFooterFont", PageFooterFont)
            .AddValue("PageFooterForeColor", PageFooterForeColor)
            .AddValue("Caption", Caption)

            .AddValue("FlexFormat", FlexFormat)
            .AddValue("InsertSymbols", InsertSymbols)
        End With
    End Sub
End Class
