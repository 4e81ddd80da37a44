' Builds and edits the XML documents that describe planning variables and symbol colors. A vars
' document is started by InitializeVarsXMLDOC and filled by InsertVarsNode, which
' BuildVariablesXML calls for the universe, target, deviation and per-grid-row fields, each with a
' SQL fragment. User-defined variables go under a "Custom Variables" set that
' InitializeUserVarXMLDOC creates and InsertUserVarNode fills. UpdateVarsXML and UpdateVarsXML2
' switch each var's status ON or OFF from a list of selected names, the second also rolling the
' result up to sets. Color documents follow the same create-root-then-insert order under a
' symbolcolors root.
Imports System.Xml
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.DataSourcesGDB
Imports esriDistGenPlan

Friend Module XMLFunctions
    ''' <summary>
    ''' tData is handed to XmlDocument.Load, so it is a file path or URL, not XML text. A load
    ''' failure is only shown in a message box; the caller still gets a document object rather than
    ''' Nothing and must check its content.
    ''' </summary>
    Function LoadXML(ByRef tData As String) As Xml.XmlDocument
        Dim objXML As New XmlDocument
        ' With no resolver the loader does not fetch external DTDs or entities referenced by the
        ' file.
        objXML.XmlResolver = Nothing
        Try
            objXML.Load(tData)
        Catch ex As Exception
            MsgBox(tData & vbCr & vbLf & ex.Message)
        End Try
        LoadXML = objXML
        objXML = Nothing
    End Function

    ''' <summary>
    ''' Returns "" both for a Nothing element and for a missing attribute, so callers cannot tell a
    ''' missing attribute from an empty one.
    ''' </summary>
    Function GetAttributeValue(ByRef pNode As XmlElement, ByVal sAttrName As String) As String
        If Not pNode Is Nothing Then
            Dim pAttributes As XmlAttributeCollection
            pAttributes = pNode.Attributes
            Dim pAttribute As XmlAttribute
            pAttribute = pAttributes.GetNamedItem(sAttrName)
            If Not pAttribute Is Nothing Then
                GetAttributeValue = pAttribute.Value
            Else
                GetAttributeValue = ""
            End If
        Else
            GetAttributeValue = ""
        End If
    End Function

    ''' <summary>
    ''' Sets status to ON for every var element, at any depth, whose name attribute equals an entry
    ''' in colSelection, and to OFF for all others; the comparison is late-bound and case-sensitive
    ''' for strings.
    ''' </summary>
    Sub UpdateVarsXML(ByRef pXMLDOMDoc As XmlDocument, ByRef colSelection As ArrayList)
        Dim vntItem As Object
        Dim strItem As String
        Dim pNL As XmlNodeList
        Dim var As Object
        Dim i As Integer
        Dim aElem As XmlElement
        Dim sName As String

        Dim bSelected As Boolean

        pNL = pXMLDOMDoc.GetElementsByTagName("var", "")
        i = 0
        Do While i < pNL.Count
            var = pNL.Item(i)
            aElem = var
            sName = GetAttributeValue(aElem, "name")
            var = aElem
            strItem = sName

            bSelected = False
            ' A linear scan per var, so the cost grows as vars times selected names; an empty
            ' selection turns every var OFF.
            For Each vntItem In colSelection
                If vntItem = strItem Then
                    bSelected = True
                    Exit For
                End If
            Next
            If bSelected Then
                var.setAttribute("status", "ON")
            Else
                var.setAttribute("status", "OFF")
            End If
            i = i + 1
        Loop
    End Sub
    ''' <summary>
    ''' Same ON/OFF marking as UpdateVarsXML, then a second pass sets each set's status from its
    ''' children. Every var and set must already carry a status attribute, because its Value is
    ''' assigned rather than the attribute being created.
    ''' </summary>
    Sub UpdateVarsXML2(ByRef pXMLDOMDoc As XmlDocument, ByRef colSelection As ArrayList)
        Dim vntItem As Object
        Dim strItem As String
        Dim pNL As XmlNodeList
        Dim i As Integer
        Dim j As Integer
        Dim aElem As XmlElement
        Dim sName As String

        Dim bSelected As Boolean

        ' Unlike UpdateVarsXML, the search starts at the root element, so the document must have
        ' one.
        pNL = pXMLDOMDoc.DocumentElement.GetElementsByTagName("var", "")
        i = 0
        Do While i < pNL.Count
            aElem = pNL.Item(i)
            sName = GetAttributeValue(aElem, "name")
            strItem = sName

            bSelected = False
            For Each vntItem In colSelection
                If vntItem = strItem Then
                    bSelected = True
                    Exit For
                End If
            Next
            If bSelected Then
                aElem.Attributes("status").Value = "ON"
            Else
                aElem.Attributes("status").Value = "OFF"
            End If
            i = i + 1
        Loop

        ' for sets, if any member is on, set is on; else set is off
        Dim sStatus As String
        ' Sets are evaluated only after all vars are updated, so the roll-up reads the new
        ' statuses; e.g. a set with children OFF, ON, OFF becomes ON, and a set with no children
        ' becomes OFF.
        pNL = pXMLDOMDoc.DocumentElement.GetElementsByTagName("set", "")
        Dim vList1 As XmlNodeList
        Dim aSet As XmlNode
        i = 0
        Do While i < pNL.Count
            aSet = pNL.Item(i)
            vList1 = aSet.ChildNodes
            bSelected = False
            If vList1.Count > 0 Then
                j = 0
                Do While j < vList1.Count
                    ' Each child of a set is treated as an element with a status attribute; the
                    ' scan stops at the first ON child.
                    aElem = vList1.Item(j)
                    sStatus = aElem.Attributes("status").Value
                    If sStatus = "ON" Then
                        bSelected = True
                        Exit Do
                    End If
                    j = j + 1
                Loop
            End If
            If bSelected Then
                aSet.Attributes("status").Value = "ON"

            Else
                aSet.Attributes("status").Value = "OFF"
            End If
            i = i + 1
        Loop
    End Sub
    ''' <summary>
    ''' Prepares a user-variables document: creates it if Nothing, gives it a root copied from
    ''' g_docXML's root when empty, and ensures at least one set exists.
    ''' </summary>
    Sub InitializeUserVarXMLDOC(ByRef oXML As XmlDocument)
        If oXML Is Nothing Then
            oXML = New XmlDocument
        End If
        If Not oXML.HasChildNodes Then
            Dim userVars As Object
            ' CloneNode(False) copies the root element and its attributes but none of its
            ' children, so the new document starts with no variables.
            userVars = g_docXML.DocumentElement.CloneNode(False)
            oXML.AppendChild(userVars)
        End If

        Dim pSetList As XmlNodeList
        pSetList = oXML.DocumentElement.GetElementsByTagName("set", "")

        ' A new "Custom Variables" set is added only when the document has no set at all; if other
        ' sets exist but none has that name, none is added and InsertUserVarNode will report it
        ' missing.
        If pSetList.Count = 0 Then
            Dim pNewSet As Object
            pNewSet = oXML.CreateNode(XmlNodeType.Element, "set", "")
            pNewSet.setAttribute("name", "Custom Variables")
            oXML.DocumentElement.AppendChild(pNewSet)
        End If

    End Sub
    ''' <summary>
    ''' Writes a custom var under the "Custom Variables" set. With bReplace the existing var whose
    ''' name matches the upper-cased sName is updated in place; otherwise a new var is built and
    ''' appended. Returns False only when the set is absent.
    ''' </summary>
    Function InsertUserVarNode(ByRef pXML As XmlDocument, ByVal sName As String, ByVal sLongName As String, _
                       ByVal sDefinition As String, ByVal sDescription As String, _
                       ByVal bReplace As Boolean) As Boolean
        Dim pChild As Object
        Dim pNLSet As XmlNodeList
        Dim pSetNode As Object
        pNLSet = pXML.DocumentElement.SelectNodes(".//set[@name='Custom Variables']")
        If pNLSet.Count > 0 Then
            pSetNode = pNLSet.Item(0)
            If bReplace Then
                ' Names are stored upper-cased, so the lookup upper-cases sName to match what an
                ' earlier insert wrote.
                pNLSet = pXML.DocumentElement.SelectNodes(".//var[@name='" & UCase(sName) & "']")
                pChild = pNLSet.Item(0)
            Else
                pChild = pXML.CreateNode(XmlNodeType.Element, "var", "")
            End If

            ' The definition's bracketed field references become sums; see ReturnSQL for the exact
            ' form.
            Dim curSqlPart As String = ReturnSQL(UCase(sName), sDefinition)
            pChild.setAttribute("name", UCase(sName))
            pChild.setAttribute("type", "CUSTOM")
            pChild.setAttribute("optional", "Y")
            ' New or replaced custom vars always start ON and optional.
            pChild.setAttribute("status", "ON")
            pChild.setAttribute("longname", sLongName)
            pChild.setAttribute("definition", sDefinition)
            pChild.setAttribute("sqlpart", curSqlPart)
            pChild.setAttribute("description", sDescription)

            If bReplace = False Then
                pSetNode.appendChild(pChild)
            End If
        Else
            MsgBox("Custom Variables set not found")
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Builds a fixed list of four sample variables, White, Black, Asian and Asian_p, as property
    ''' sets and inserts each into a fresh vars document.
    ''' </summary>
    Function GetVarsNode() As Xml.XmlDocument
        'Build planning varibles node only for Planning Factory standardfields
        Dim colFields As New EnumPropSet
        Dim oFields As New ArrayList()
        Dim oDXType As New ArrayList()
        Dim oStatus As New ArrayList()
        Dim oDefinition As New ArrayList()
        Dim curSqlPart As New ArrayList()
        Dim pPropSet As IPropertySet
        ' Add the variable defs
        oFields.Add("White")
        oFields.Add("Black")
        oFields.Add("Asian")
        oFields.Add("Asian_p")
        oDXType.Add("SUM")
        oDXType.Add("SUM")
        oDXType.Add("SUM")
        oDXType.Add("PER")
        oStatus.Add("ON")
        oStatus.Add("ON")
        oStatus.Add("ON")
        oStatus.Add("ON")
        oDefinition.Add("sss")
        oDefinition.Add("ddd")
        oDefinition.Add("ggg")
        oDefinition.Add("ggg")
        curSqlPart.Add("sum(white)")
        curSqlPart.Add("sum(black)")
        curSqlPart.Add("sum(Asian)")
        curSqlPart.Add("sum(Asian)/sum(Total)* 100")

        Dim i As Short
        With colFields
            ' The five ArrayLists are parallel: entry i - 1 in each describes the same variable,
            ' so they must keep equal lengths.
            For i = 1 To oFields.Count
                pPropSet = New PropertySet
                With pPropSet
                    .SetProperty("NAME", oFields(i - 1))
                    .SetProperty("DXTYPE", oDXType(i - 1))
                    .SetProperty("STATUS", oStatus(i - 1))
                    .SetProperty("SQLPART", curSqlPart(i - 1))
                End With
                colFields.Add(pPropSet)
            Next i

        End With

        Dim docXML As Xml.XmlDocument = New Xml.XmlDocument
        Dim bDoSchema As Boolean = False
        InitializeVarsXMLDOC(docXML)
        ' One nextItem is issued before the loop, then each pass reads PropSet and advances again,
        ' visiting Count entries in order.
        With colFields
            .reset_Renamed()
            .nextItem()
            Dim iItem As Short
            Dim iStat As Boolean
            For iItem = 1 To .Count
                pPropSet = .PropSet
                iStat = InsertVarsNode(docXML, pPropSet, bDoSchema)
                If iStat = False Then
                    MsgBox("Invalid variable name or definition.")
                End If
                .nextItem()
            Next iItem
        End With
        Return Nothing

    End Function

    ''' <summary>
    ''' Appends a vars root element; the document must not already have a root, because a document
    ''' can hold only one document element.
    ''' </summary>
    Sub InitializeVarsXMLDOC(ByRef oXML As XmlDocument)
        If oXML Is Nothing Then
            oXML = New XmlDocument
        End If
        Dim pSchema As Object
        pSchema = oXML.CreateNode(XmlNodeType.Element, "vars", "")
        oXML.AppendChild(pSchema)
    End Sub

    ''' <summary>
    ''' Fills a var element from the NAME, DXTYPE, STATUS and SQLPART properties and puts it under
    ''' the first vars element. Every caller in this module passes False for bReplace, so each call
    ''' appends a new var and duplicates are not detected. Returns False only when no vars element
    ''' exists.
    ''' </summary>
    Function InsertVarsNode(ByRef pXML As XmlDocument, ByRef pPropSet As IPropertySet, ByVal bReplace As Boolean) As Boolean
        Dim pVarNode As Object
        Dim pVarsNode As Object
        Dim pNL As XmlNodeList
        Dim sName As String = CStr(pPropSet.GetProperty("NAME"))
        pNL = pXML.GetElementsByTagName("vars", "")
        If pNL.Count > 0 Then
            pVarsNode = pNL.Item(0)
            If bReplace Then
                pNL = pXML.DocumentElement.SelectNodes(".//var[@name='" & UCase(sName) & "']")
                pVarNode = pNL.Item(0)
            Else
                pVarNode = pXML.CreateNode(XmlNodeType.Element, "var", "")
            End If
            ' DEFINITION is not copied; only name, dxtype, status and sqlpart become attributes.
            pVarNode.setAttribute("name", sName)
            pVarNode.setAttribute("dxtype", pPropSet.GetProperty("DXTYPE"))
            pVarNode.setAttribute("status", pPropSet.GetProperty("STATUS"))
            pVarNode.setAttribute("sqlpart", pPropSet.GetProperty("SQLPART"))
            If bReplace = False Then
                pVarsNode.appendChild(pVarNode)
            End If
        Else
            MsgBox("Vars node not found")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The fourth argument of Replace is the start position, so every bracket is replaced, not just
    ''' the first. Example: sName "X", sDef "[A]/[B]*100" gives "sum(A)/sum(B)*100", then
    ''' "round(sum(A)/sum(B)*100,2) as X".
    ''' </summary>
    Private Function ReturnSQL(ByVal sName As String, ByVal sDef As String) As String
        Dim strSQLPart As String
        strSQLPart = Replace(sDef, "[", "sum(", 1)
        strSQLPart = Replace(strSQLPart, "]", ")", 1)
        strSQLPart = "round(" & strSQLPart & ",2) as " & sName
        Return strSQLPart
    End Function

    ''' <summary>
    ''' Produces a vars document in this order: universe field, target field when it differs, target
    ''' _DEV and _DVP, then a SUM var and a PER var for each non-blank grid row. ArrMapCol and
    ''' ArrChartCol must hold at least as many entries as the grid has rows.
    ''' </summary>
    Public Function BuildVariablesXML(ByRef pPlanProps As IPlanProperties, ByRef fg As DataGridView, ByRef ArrMapCol As Object, ByRef ArrChartCol As Object) As Xml.XmlDocument
        ' build the planning variables based on the Dx variables in the plan table header
        ' dxtype = SUM by default
        ' fields for SUM:= universe field & objective field(s)
        ' fields for PER: O/U deviations from universe and target values
        Dim sSourceTable As String = Nothing
        Dim sName, sDxType, sStatus, sDefinition, sSqlPart As String
        Dim pPropSet As ESRI.ArcGIS.esriSystem.IPropertySet

        ' Collect pp var names and definitions
        Dim bDoSchema As Boolean = False
        Dim iStat As Boolean

        ' build document & schema information
        Dim docXML As Xml.XmlDocument = New Xml.XmlDocument
        bDoSchema = False
        InitializeVarsXMLDOC(docXML)

        ' Type 1 reads from the attribute table and type 2 from the geography table; any other
        ' value leaves sSourceTable Nothing, which concatenates as an empty string, giving
        ' fragments such as "SUM([].[POP])".
        If pPlanProps.CensusGeogType = 1 Then
            sSourceTable = pPlanProps.CensusAttrTable
        ElseIf pPlanProps.CensusGeogType = 2 Then
            sSourceTable = pPlanProps.CensusGeogTable
        Else
            MsgBox("Source geography type is not set correctly.", MsgBoxStyle.Information, _
             "Building XML for the variables.")
        End If

        Dim sTargetField As String
        Dim sUniField As String

        ' universe variable
        sUniField = pPlanProps.UniverseFieldName
        Dim i As Integer
        Dim iPos As Integer
        Dim iCnt As Integer = fg.Rows.Count
        Dim bShow, bChart As Boolean
        ' target variable
        sTargetField = pPlanProps.TargetFieldName
        sDxType = "SUM"
        sName = sUniField
        sStatus = "ON"
        sDefinition = sName
        sSqlPart = "SUM([" & sSourceTable & "].[" & sUniField & "])"

        pPropSet = New PropertySet
        With pPropSet
            .SetProperty("NAME", sUniField)
            .SetProperty("DXTYPE", sDxType)
            .SetProperty("STATUS", sStatus)
            .SetProperty("DEFINITION", sDefinition)
            .SetProperty("SQLPART", sSqlPart)
        End With
        ' Universe always goes first and is always ON.
        iStat = InsertVarsNode(docXML, pPropSet, bDoSchema)
        ' Target
        If sTargetField <> sUniField Then
            ' only add if it's different since we already added universe here.
            sName = sTargetField
            sDxType = "SUM"
            sStatus = "ON"
            sDefinition = sName
            sSqlPart = "SUM([" & sSourceTable & "].[" & sTargetField & "])"
            pPropSet = New PropertySet
            With pPropSet
                .SetProperty("NAME", sTargetField)
                .SetProperty("DXTYPE", sDxType)
                .SetProperty("STATUS", sStatus)
                .SetProperty("DEFINITION", sDefinition)
                .SetProperty("SQLPART", sSqlPart)
            End With
            iStat = InsertVarsNode(docXML, pPropSet, bDoSchema)
        End If
        ' Example with table T, target POP and IdealPop 1000: POP_DEV gets "(SUM([T].[POP])) -
        ' 1000", the absolute deviation from the ideal.
        Dim sAdjField As String = sTargetField & "_DEV"
        sDxType = "SUM"
        sName = sAdjField
        sStatus = "ON"
        sDefinition = sName
        sSqlPart = "(SUM([" & sSourceTable & "].[" & sTargetField & "])) - " & pPlanProps.IdealPop
        pPropSet = New PropertySet
        With pPropSet
            .SetProperty("NAME", sName)
            .SetProperty("DXTYPE", sDxType)
            .SetProperty("STATUS", sStatus)
            .SetProperty("DEFINITION", sDefinition)
            .SetProperty("SQLPART", sSqlPart)
        End With
        iStat = InsertVarsNode(docXML, pPropSet, bDoSchema)
        sAdjField = sTargetField & "_DVP"
        sDxType = "PER"
        sName = sAdjField
        sStatus = "ON"
        sDefinition = sName
        ' With the same values POP_DVP gets "((SUM([T].[POP])) - 1000)/(1000) * 100", the
        ' deviation as a percent of the ideal; IdealPop is inserted as text, so a value of 0
        ' yields a division by zero in the fragment.
        sSqlPart = "((SUM([" & sSourceTable & "].[" & sTargetField & "])) - " & pPlanProps.IdealPop & ")/(" & pPlanProps.IdealPop & ") * 100"
        pPropSet = New PropertySet
        With pPropSet
            .SetProperty("NAME", sName)
            .SetProperty("DXTYPE", sDxType)
            .SetProperty("STATUS", sStatus)
            .SetProperty("DEFINITION", sDefinition)
            .SetProperty("SQLPART", sSqlPart)
        End With
        iStat = InsertVarsNode(docXML, pPropSet, bDoSchema)

        ' Grid rows 1 to Count - 1 are read and row 0 never is; ArrMapCol and ArrChartCol are indexed by
        ' the same row number as the grid.
        For i = 1 To iCnt - 1
            ' Sum Variable Extra fields
            For iPos = 0 To 2
                ' All three positions run on every row, so sName, bShow and bChart are each
                ' reassigned per row and never carry over from the previous one.
                If iPos = 0 Then
                    'table column name
                    sName = fg.Rows(i).Cells(iPos).Value
                ElseIf iPos = 1 Then
                    'Map column
                    If ArrMapCol(i) = 0 Then
                        bShow = False
                    Else
                        bShow = True
                    End If
                ElseIf iPos = 2 Then
                    'Chart column
                    If ArrChartCol(i) = 0 Then
                        bChart = False
                    Else
                        bChart = True
                    End If
                End If
            Next iPos
            ' For next item 
            ' if item was not blank 
            ' add Var SUM and PER
            If Len(sName) > 0 Then
                ' Add SUM
                If bShow Then
                    ' The map flag controls the SUM var's status and the chart flag the PER var's
                    ' status.
                    sStatus = "ON"
                Else
                    sStatus = "OFF"
                End If
                sDxType = "SUM"
                sDefinition = sName
                sSqlPart = "SUM([" & sSourceTable & "].[" & sName & "])"
                pPropSet = New PropertySet
                With pPropSet
                    .SetProperty("NAME", sName)
                    .SetProperty("DXTYPE", sDxType)
                    .SetProperty("STATUS", sStatus)
                    .SetProperty("DEFINITION", sDefinition)
                    .SetProperty("SQLPART", sSqlPart)
                End With
                iStat = InsertVarsNode(docXML, pPropSet, bDoSchema)

                ' Add Percent
                If bChart Then
                    sStatus = "ON"
                Else
                    sStatus = "OFF"
                End If
                sDxType = "PER"
                ' Example with table T, universe TOTAL and row HISP: the PER var is named HISP_P
                ' with sqlpart "SUM([T].[HISP])/SUM([T].[TOTAL])*100".
                sDefinition = sName & "/SUM(" & sUniField & ")*100"
                sSqlPart = "SUM([" & sSourceTable & "].[" & sName & "])/" & "SUM([" & sSourceTable & "].[" & sUniField & "])*100"
                ' The suffix is applied after the SQL is built, so the fragment still refers to
                ' the unsuffixed column.
                sName = sName & "_P"
                pPropSet = New PropertySet
                With pPropSet
                    .SetProperty("NAME", sName)
                    .SetProperty("DXTYPE", sDxType)
                    .SetProperty("STATUS", sStatus)
                    .SetProperty("DEFINITION", sDefinition)
                    .SetProperty("SQLPART", sSqlPart)
                End With
                iStat = InsertVarsNode(docXML, pPropSet, bDoSchema)
            End If
        Next

        BuildVariablesXML = docXML
        pPropSet = Nothing
        docXML = Nothing
        Exit Function
    End Function

    ''' <summary>
    ''' Appends a symbolcolors root; as with vars, the document must not already have a root
    ''' element.
    ''' </summary>
    Sub InitializeColorsXMLDOC(ByRef oXML As XmlDocument)
        If oXML Is Nothing Then
            oXML = New XmlDocument
        End If
        Dim pSchema As Object
        pSchema = oXML.CreateNode(XmlNodeType.Element, "symbolcolors", "")
        oXML.AppendChild(pSchema)
    End Sub
    ''' <summary>
    ''' Appends one color element with id and RGB values under the first symbolcolors element;
    ''' returns False only when that element is missing.
    ''' </summary>
    Function InsertColorNode(ByRef pXML As XmlDocument, ByVal nID As Integer, ByRef pColor As ESRI.ArcGIS.Display.IRgbColor) As Boolean
        Dim pColorNode As Object
        Dim pColorsNode As Object
        Dim pNL As XmlNodeList
        pNL = pXML.GetElementsByTagName("symbolcolors", "")
        If pNL.Count > 0 Then
            pColorsNode = pNL.Item(0)
            pColorNode = pXML.CreateNode(XmlNodeType.Element, "color", "")
            ' Str puts a leading space before non-negative numbers, so id 3 and red 255 are stored
            ' as " 3" and " 255"; readers must trim before parsing.
            pColorNode.setAttribute("id", Str(nID))
            pColorNode.setAttribute("red", Str(pColor.Red))
            pColorNode.setAttribute("green", Str(pColor.Green))
            pColorNode.setAttribute("blue", Str(pColor.Blue))
            pColorsNode.appendChild(pColorNode)
        Else
            MsgBox("symbolcolors node not found")
            Return False
        End If
        Return True
    End Function

End Module
