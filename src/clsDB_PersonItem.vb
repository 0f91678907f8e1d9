' Holds one record with a Guid id, a name, an untyped PWD value, a default flag and an AdvViewCols
' string, and also serves as the comparer that orders such records by NAME.
Option Strict On
Option Explicit On


Public Class clsDB_PersonItem
    Implements Collections.Generic.IComparer(Of clsDB_PersonItem)
    Private mGUID As Guid
    Private mName As String
    Private bUNLOCKED As Boolean
    Private mPWD As Object
    Private mDEFAULT As Boolean
    Private mAdvViewCols As String

    ''' <summary>
    ''' Reads no fields of its own instance, so any instance can be handed to List.Sort;
    ''' String.CompareTo is culture-sensitive, so "adam" sorts before "Bob".
    ''' </summary>
    Public Function Compare(Name1 As clsDB_PersonItem, Name2 As clsDB_PersonItem) As Integer Implements IComparer(Of clsDB_PersonItem).Compare
        ' Throws NullReferenceException if Name1 or its NAME is Nothing, while a Nothing NAME on
        ' Name2 just sorts Name1 after it.
        Return Name1.NAME.CompareTo(Name2.NAME)
    End Function

    Public Sub New(ByVal pGUID As Guid, ByVal strName As String, ByVal PWD As Object, ISDEFAULT As Boolean, AdvViewCols As String)
        mGUID = pGUID
        mName = strName
        mPWD = PWD
        ' Every new record starts with UNLOCKED False whatever the caller passes.
        UNLOCKED = False
        mDEFAULT = ISDEFAULT
        mAdvViewCols = AdvViewCols
    End Sub

    Property GUID As Guid
        Get
            Return mGUID
        End Get
        Set(value As Guid)
            mGUID = value
        End Set
    End Property

    Property NAME As String
        Get
            Return mName
        End Get
        Set(value As String)
            mName = value
        End Set
    End Property

    Property UNLOCKED As Boolean
        Get
            Return bUNLOCKED
        End Get
        Set(value As Boolean)
            bUNLOCKED = value
        End Set
    End Property

    Property PWD As Object
        Get
            Return mPWD
        End Get
        Set(value As Object)
            mPWD = value
        End Set
    End Property

    Property ISDEFAULT As Boolean
        Get
            Return mDEFAULT
        End Get
        Set(value As Boolean)
            mDEFAULT = value
        End Set
    End Property

    Property ADVVIEWCOLS As String
        Get
            Return mAdvViewCols
        End Get
        Set(value As String)
            mAdvViewCols = value
        End Set
    End Property
End Class
