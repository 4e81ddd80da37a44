' Holds a list of plan records as eleven parallel ArrayLists, one per field, and exposes them
' through a single read cursor. The Friend Add method appends one value to every list, so index i
' in each list describes the same plan, and m_nCounter tracks how many plans exist. Callers rewind
' with reset_Renamed, read the field properties for the current plan, then call nextItem while the
' cursor stays below Count.
Imports System.Collections
Imports System.Runtime.InteropServices

<ProgId("Plans_NET.Plans")> Public Class Plans

    ''' <summary>
    ''' Read cursor shared by every field property; valid values run from 0 to m_nCounter - 1, and
    ''' m_nCounter itself means past the end.
    ''' </summary>
    Private m_Idx As Integer
    Private m_colHRef As ArrayList
    Private m_colStatus As ArrayList
    Private m_colStateName As ArrayList
    Private m_colYear As ArrayList
    Private m_colState As ArrayList
    Private m_colPlanID As ArrayList
    Private m_colPlanName As ArrayList
    Private m_colPlanStatsTable As ArrayList
    Private m_colPlanGeogTable As ArrayList
    Private m_colPlanType As ArrayList
    Private m_colPlanGroupName As ArrayList
    ''' <summary>
    ''' Number of plans added; it equals the length of each list, since only Add grows them.
    ''' </summary>
    Private m_nCounter As Integer

    ''' <summary>
    ''' Rewinds the cursor to the first plan without clearing any stored data.
    ''' </summary>
    Public Sub reset_Renamed()
        m_Idx = 0
    End Sub

    ''' <summary>
    ''' Once the cursor has reached m_nCounter, one past the last plan, it stays put and a message box
    ''' is shown instead.
    ''' </summary>
    Public Sub nextItem()
        ' With 3 plans the cursor moves 0, 1, 2, 3; once it is 3, further calls only show the
        ' message.
        If m_Idx >= m_nCounter Then
            MsgBox("Index out of range. ")
        Else
            m_Idx = m_Idx + 1
        End If
    End Sub
    ''' <summary>
    ''' Appends one plan: state name, link and status come from the caller, and the other eight
    ''' fields are read from planProps in a fixed order, keeping all eleven lists the same length.
    ''' Values are stored as returned and converted with CStr only when read.
    ''' </summary>
    Friend Sub Add(ByRef planProps As esriDistGenPlan.IPlanProperties, ByVal sStateName As String, ByVal sHRef As String, ByVal sStatuse As String)
        m_nCounter = m_nCounter + 1

        m_colHRef.Add(sHRef)
        m_colStatus.Add(sStatuse)
        m_colStateName.Add(sStateName)
        m_colYear.Add(planProps.Year)
        m_colState.Add(planProps.State)
        m_colPlanID.Add(planProps.PlanID)
        m_colPlanName.Add(planProps.PlanName)
        m_colPlanStatsTable.Add(planProps.PlanStatsTable)
        m_colPlanGeogTable.Add(planProps.PlanGeogTable)
        m_colPlanType.Add(planProps.PlanType)
        m_colPlanGroupName.Add(planProps.PlanGroupName)
    End Sub
    ''' <summary>
    ''' Creates the empty lists and zeroes the cursor and the count; New calls it, so every instance
    ''' starts with no plans.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()




        m_Idx = 0
        m_nCounter = 0
        m_colHRef = New ArrayList
        m_colStatus = New ArrayList
        m_colStateName = New ArrayList
        m_colYear = New ArrayList
        m_colState = New ArrayList
        m_colPlanID = New ArrayList
        m_colPlanName = New ArrayList
        m_colPlanStatsTable = New ArrayList
        m_colPlanGeogTable = New ArrayList
        m_colPlanType = New ArrayList
        m_colPlanGroupName = New ArrayList
        MsgBox("Init Plan")

    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Public ReadOnly Property HRef() As String
        Get
            ' Each field property follows this pattern: with the cursor in range it returns the
            ' current plan's value as a string; past the end it shows a message box and the getter
            ' returns Nothing.
            If m_Idx >= m_nCounter Then
                MsgBox("Index out of range. ")
            Else
                Return CStr(m_colHRef.Item(m_Idx))
            End If
        End Get
    End Property

    Public ReadOnly Property Status() As String
        Get
            If m_Idx >= m_nCounter Then
                MsgBox("Index out of range. ")
            Else
                Return CStr(m_colStatus.Item(m_Idx))
            End If
        End Get
    End Property

    Public ReadOnly Property StateName() As String
        Get
            If m_Idx >= m_nCounter Then
                MsgBox("Index out of range. ")
            Else
                Return CStr(m_colStateName.Item(m_Idx))
            End If
        End Get
    End Property


    Public ReadOnly Property PlanID() As String
        Get
            If m_Idx >= m_nCounter Then
                MsgBox("Index out of range. ")
            Else
                Return CStr(m_colPlanID.Item(m_Idx))
            End If
        End Get
    End Property
    ''' <summary>
    ''' Reads the Year field, returned as a string through CStr whatever type planProps.Year
    ''' supplied.
    ''' </summary>
    Public ReadOnly Property Year_Renamed() As String
        Get
            If m_Idx >= m_nCounter Then
                MsgBox("Index out of range. ")
            Else
                Return CStr(m_colYear.Item(m_Idx))
            End If
        End Get
    End Property

    Public ReadOnly Property State() As String
        Get
            If m_Idx >= m_nCounter Then
                MsgBox("Index out of range. ")
            Else
                Return CStr(m_colState.Item(m_Idx))
            End If
        End Get
    End Property

    Public ReadOnly Property PlanName() As String
        Get
            If m_Idx >= m_nCounter Then
                MsgBox("Index out of range. ")
            Else
                Return CStr(m_colPlanName.Item(m_Idx))
            End If
        End Get
    End Property


    Public ReadOnly Property PlanStatsTable() As String
        Get
            If m_Idx >= m_nCounter Then
                MsgBox("Index out of range. ")
            Else
                Return CStr(m_colPlanStatsTable.Item(m_Idx))
            End If
        End Get
    End Property

    Public ReadOnly Property PlanGeogTable() As String
        Get
            If m_Idx >= m_nCounter Then
                MsgBox("Index out of range. ")
            Else
                Return CStr(m_colPlanGeogTable.Item(m_Idx))
            End If
        End Get
    End Property


    Public ReadOnly Property PlanType() As String
        Get
            If m_Idx >= m_nCounter Then
                MsgBox("Index out of range. ")
            Else
                Return CStr(m_colPlanType.Item(m_Idx))
            End If
        End Get
    End Property
    Public ReadOnly Property PlanGroupName() As String
        Get
            If m_Idx >= m_nCounter Then
                MsgBox("Index out of range. ")
            Else
                Return CStr(m_colPlanGroupName.Item(m_Idx))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Total plans added, unaffected by the cursor position; use it to bound a loop over nextItem.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return m_nCounter
        End Get
    End Property
    ''' <summary>
    ''' Drops the references to all eleven lists.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        m_colHRef = Nothing
        m_colStatus = Nothing
        m_colStateName = Nothing
        m_colYear = Nothing
        m_colState = Nothing
        m_colPlanID = Nothing
        m_colPlanName = Nothing
        m_colPlanStatsTable = Nothing
        m_colPlanGeogTable = Nothing
        m_colPlanType = Nothing
        m_colPlanGroupName = Nothing
    End Sub


End Class
