' Defines a data node: HCPObjClass holds a name, a kind from HCPType, an optional RepetitionEof
' string and four Boolean flags. All of these are plain read/write properties with no validation.
' HCPDataListClass adds an untyped ArrayList and an index to that node. No code here links nodes
' or needs calls in any order, so callers set every field.
Option Explicit On 
Imports System

Public Class HCPObjClass
    ''' <summary>
    ''' Values are fixed at 0 to 12, so an integer cast outside that range gives an unnamed value
    ''' that ToString prints as its digits.
    ''' </summary>
    Public Enum HCPType
        Manage = 0
        Selection = 1
        SelectYes = 2
        SelectNo = 3
        CaseSelection = 4
        CasePattern = 5
        FirstCheckRepetition = 6
        EndCheckRepetition = 7
        EOF = 8
        SubRoutine = 9
        SubReturn = 10
        Jump = 11
        ExceptionCase = 12
    End Enum

    ''' <summary>
    ''' Constructors that take no type keep this default, so such nodes are Manage.
    ''' </summary>
    Private _Type As HCPType = HCPType.Manage
    Private _Name As String = Nothing
    Private _RepetitionEof As String = Nothing

    ''' <summary>
    ''' Has no initializer but still starts False, like the other flags.
    ''' </summary>
    Private _IsException As Boolean

    Private _HasReturn As Boolean = False
    Private _HasJump As Boolean = False
    Private _HasExceptionRequirement As Boolean = False

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal name As String)
        MyBase.New()
        _name = name
    End Sub
    Public Sub New(ByVal name As String, ByVal type As HCPType)
        MyBase.New()
        _name = name
        _type = type
    End Sub
    ''' <summary>
    ''' Joins the name and the enum member name with a semicolon, so "A" with Jump gives "A;Jump"; a
    ''' Nothing name is treated as empty, giving ";Jump".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _name + ";" + _Type.ToString
    End Function
    Public Property HasReturn() As Boolean
        Get
            Return Me._HasReturn
        End Get
        Set(ByVal value As Boolean)
            Me._HasReturn = value
        End Set
    End Property
    Public Property HasJump() As Boolean
        Get
            Return Me._HasJump
        End Get
        Set(ByVal value As Boolean)
            Me._HasJump = value
        End Set
    End Property
    Public Property HasExceptionRequirement() As Boolean
        Get
            Return Me._HasExceptionRequirement
        End Get
        Set(ByVal value As Boolean)
            Me._HasExceptionRequirement = value
        End Set
    End Property
    Public Property Type() As HCPType
        Get
            Return _Type
        End Get
        Set(ByVal Value As HCPType)
            _Type = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property
    Public Property RepetitionEof() As String
        Get
            Return _RepetitionEof
        End Get
        Set(ByVal Value As String)
            _RepetitionEof = Value
        End Set
    End Property

    Public Property IsException() As Boolean
        Get
            Return _IsException
        End Get
        Set(ByVal value As Boolean)
            _IsException = value
        End Set
    End Property
End Class
Public Class HCPDataListClass
    Inherits HCPObjClass
    ''' <summary>
    ''' The public field and the property share one list, which is created with the object;
    ''' assigning DataList replaces it and can set it to Nothing.
    ''' </summary>
    Public _DataList As New ArrayList
    ''' <summary>
    ''' Nothing here checks this against the list's Count.
    ''' </summary>
    Public _Index As Integer
    Public Property DataList() As ArrayList
        Get
            Return _DataList
        End Get

        Set(ByVal Value As ArrayList)
            _DataList = Value
        End Set
    End Property
End Class
