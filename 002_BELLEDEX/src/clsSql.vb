''' <summary>
''' Builds SQL statement text clause by clause. Each Add method appends its text to a 1-based array
''' and increments that clause's counter. GetSQL then writes the keywords and puts each item on its
''' own tab-indented line. Select, group by and order by items are separated by commas, while from
''' and where items are written as given. ClearSQL resets only the counters, so the next additions
''' overwrite the old entries.
''' </summary>
Public Class ClsSQL

    ''' <summary>
    ''' Index 0 is never used, and ReDim Preserve grows each array by one per addition.
    ''' </summary>
    Dim isSelect() As String
    Dim isFrom() As String
    Dim isWhere() As String
    Dim isGroup() As String
    Dim isOrder() As String
    Dim iiSelect As Integer = 0
    Dim iiFrom As Integer = 0
    Dim iiWhere As Integer = 0
    Dim iiGroup As Integer = 0
    Dim iiOrder As Integer = 0

    ''' <summary>
    ''' Earlier text stays in the arrays but is never read past the counters.
    ''' </summary>
    Sub ClearSQL()
        iiSelect = 0
        iiFrom = 0
        iiWhere = 0
        iiGroup = 0
        iiOrder = 0
    End Sub


    Sub AddSelect(ByVal sSQL As String)
        iiSelect = iiSelect + 1
        ReDim Preserve isSelect(iiSelect)
        isSelect(iiSelect) = sSQL
    End Sub
    Sub AddFrom(ByVal sSQL As String)
        iiFrom = iiFrom + 1
        ReDim Preserve isFrom(iiFrom)
        isFrom(iiFrom) = sSQL
    End Sub
    Sub AddWhere(ByVal sSQL As String)
        iiWhere = iiWhere + 1
        ReDim Preserve isWhere(iiWhere)
        isWhere(iiWhere) = sSQL
    End Sub
    Sub AddOrder(ByVal sSQL As String)
        iiOrder = iiOrder + 1
        ReDim Preserve isOrder(iiOrder)
        isOrder(iiOrder) = sSQL
    End Sub
    Sub AddGroup(ByVal sSQL As String)
        iiGroup = iiGroup + 1
        ReDim Preserve isGroup(iiGroup)
        isGroup(iiGroup) = sSQL
    End Sub
    ''' <summary>
    ''' For example, AddSelect "a", AddSelect "b", AddFrom "t", AddWhere "x=1" gives the lines
    ''' select, a with a trailing comma, b, from, t, where, x=1, each ending in CRLF.
    ''' </summary>
    Function GetSQL() As String
        Dim i As Integer
        Dim sSql As String = ""

        sSql = ""
        sSql += "select" & vbCrLf
        For i = 1 To iiSelect
            sSql += vbTab & isSelect(i) & IIf(i < iiSelect, ",", "") & vbCrLf
        Next
        sSql += "from" & vbCrLf
        sSql += vbTab
        ' The first from item is always written. Later ones, such as join lines, get no comma, so
        ' they must carry their own join text.
        sSql += isFrom(1) & vbCrLf
        For i = 2 To iiFrom
            sSql += vbTab & isFrom(i) & vbCrLf
        Next
        If iiWhere > 0 Then
            sSql += "where" & vbCrLf
            ' Where items are only separated by line breaks, so each one after the first must
            ' begin with its own and or or.
            For i = 1 To iiWhere
                sSql += vbTab & isWhere(i) & vbCrLf
            Next
        End If
        If iiGroup > 0 Then
            sSql += "group by" & vbCrLf
            For i = 1 To iiGroup
                sSql += vbTab & isGroup(i) & IIf(i < iiGroup, ",", "") & vbCrLf
            Next
        End If
        If iiOrder > 0 Then
            sSql += "order by" & vbCrLf
            For i = 1 To iiOrder
                sSql += vbTab & isOrder(i) & IIf(i < iiOrder, ",", "") & vbCrLf
            Next
        End If
        Return sSql
    End Function

    ''' <summary>
    ''' Works like GetSQL but starts with delete. Select items go between delete and from, so with
    ''' none added the result is a plain delete from statement.
    ''' </summary>
    Function GetSQLDel() As String
        Dim i As Integer
        Dim sSql As String = ""

        sSql = ""
        sSql += "delete" & vbCrLf
        For i = 1 To iiSelect
            sSql += vbTab & isSelect(i) & IIf(i < iiSelect, ",", "") & vbCrLf
        Next
        sSql += "from" & vbCrLf
        sSql += vbTab
        sSql += isFrom(1) & vbCrLf
        For i = 2 To iiFrom
            sSql += vbTab & isFrom(i) & vbCrLf
        Next
        If iiWhere > 0 Then
            sSql += "where" & vbCrLf
            For i = 1 To iiWhere
                sSql += vbTab & isWhere(i) & vbCrLf
            Next
        End If
        If iiGroup > 0 Then
            sSql += "group by" & vbCrLf
            For i = 1 To iiGroup
                sSql += vbTab & isGroup(i) & IIf(i < iiGroup, ",", "") & vbCrLf
            Next
        End If
        If iiOrder > 0 Then
            sSql += "order by" & vbCrLf
            For i = 1 To iiOrder
                sSql += vbTab & isOrder(i) & IIf(i < iiOrder, ",", "") & vbCrLf
            Next
        End If
        Return sSql
    End Function
End Class
