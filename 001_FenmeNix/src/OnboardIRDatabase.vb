Imports System.IO

''' <summary>
''' The code database built into the IR learner. frmMain's LoadOnboardDatabase fills Categories
''' from the brand list and DeviceTypes from the key code table.
''' </summary>
Public Class OnboardIRDatabase
    ''' <summary>
    ''' A brand list section, such as "TV" or "Video: Combo". Code is the one-character code from
    ''' its header, which names the device type that holds its commands.
    ''' </summary>
    Public Class IRCategory
        Public ReadOnly Property Name As String
        Public ReadOnly Property Code As String
        Public ReadOnly Property Manufacturers As New List(Of IRManufacturer)

        Public Sub New(ByVal name As String, ByVal code As String)
            Me.Name = name
            Me.Code = code
        End Sub
    End Class

    ''' <summary>
    ''' A manufacturer within one category, with the code set numbers listed for it there.
    ''' </summary>
    Public Class IRManufacturer
        Public ReadOnly Property Name As String
        Public ReadOnly Property CodeSets As New List(Of String)

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    ''' <summary>
    ''' A column of the key code table: its one-character code and the key names in row order, so
    ''' that KeyCodes(i) is command number i + 1.
    ''' </summary>
    Public Class IRDeviceType
        Public ReadOnly Property Code As String
        Public ReadOnly Property KeyCodes As New List(Of String)
        ''' <summary>
        ''' The number the learner knows this device type by: its place among the device type
        ''' columns, counted from 1. GetDeviceType sets it.
        ''' </summary>
        Public Property DeviceNumber As Integer

        Public Sub New(ByVal code As String)
            Me.Code = code
        End Sub
    End Class

    Public Class IRCategoryComparer
        Implements IComparer(Of IRCategory)

        Public Function Compare(ByVal x As IRCategory, ByVal y As IRCategory) As Integer Implements IComparer(Of IRCategory).Compare
            Return String.Compare(x.Name, y.Name)
        End Function
    End Class

    Public ReadOnly Property Categories As New List(Of IRCategory)
    Public ReadOnly Property DeviceTypes As New List(Of IRDeviceType)

    ''' <summary>
    ''' Splits a line at each delimiter that is not between qualifiers. The qualifiers themselves
    ''' are dropped, so the line 1,"a,b",c gives the fields 1 and a,b and c.
    ''' </summary>
    Public Function SplitDelimitedLine(ByVal line As String, ByVal delimiter As Char, ByVal qualifier As Char) As List(Of String)
        Dim fields As New List(Of String)
        Dim field As New System.Text.StringBuilder
        Dim quoted As Boolean = False

        For Each c As Char In line
            If c = qualifier Then
                quoted = Not quoted
            ElseIf c = delimiter And Not quoted Then
                fields.Add(field.ToString)
                field.Length = 0
            Else
                field.Append(c)
            End If
        Next
        fields.Add(field.ToString)

        Return fields
    End Function

    ''' <summary>
    ''' Every manufacturer name in any category, once each, in alphabetical order.
    ''' </summary>
    Public Function GetUniqueManufacturers() As String()
        Dim names As New List(Of String)
        For Each cat As IRCategory In Categories
            For Each man As IRManufacturer In cat.Manufacturers
                If Not names.Contains(man.Name) Then names.Add(man.Name)
            Next
        Next
        names.Sort()
        Return names.ToArray
    End Function

    ''' <summary>
    ''' The names of the categories that list the manufacturer, in the order of Categories.
    ''' </summary>
    Public Function GetManufacturersDeviceTypes(ByVal manufacturer As String) As String()
        Dim names As New List(Of String)
        For Each cat As IRCategory In Categories
            If cat.Manufacturers.Exists(Function(m) m.Name = manufacturer) Then names.Add(cat.Name)
        Next
        Return names.ToArray
    End Function

    ''' <summary>
    ''' The manufacturer's code sets in the category, or Nothing if the category does not list it.
    ''' </summary>
    Public Function GetCodeSets(ByVal manufacturer As String, ByVal category As String) As String()
        Dim cat As IRCategory = Categories.Find(Function(c) c.Name = category)
        If cat Is Nothing Then Return Nothing
        Dim man As IRManufacturer = cat.Manufacturers.Find(Function(m) m.Name = manufacturer)
        If man Is Nothing Then Return Nothing
        Return man.CodeSets.ToArray
    End Function

    ''' <summary>
    ''' The key names of the category's device type, or Nothing if there is no such category or
    ''' device type.
    ''' </summary>
    Public Function GetCommands(ByVal category As String) As String()
        Dim dt As IRDeviceType = GetDeviceType(category)
        If dt Is Nothing Then Return Nothing
        Return dt.KeyCodes.ToArray
    End Function

    ''' <summary>
    ''' The device type whose code the category carries, or Nothing.
    ''' </summary>
    Public Function GetDeviceType(ByVal category As String) As IRDeviceType
        Dim cat As IRCategory = Categories.Find(Function(c) c.Name = category)
        If cat Is Nothing Then Return Nothing
        For i As Integer = 0 To DeviceTypes.Count - 1
            If DeviceTypes(i).Code = cat.Code Then
                DeviceTypes(i).DeviceNumber = i + 1
                Return DeviceTypes(i)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes the database to OnboardDatabase.txt beside the program: each category with its
    ''' manufacturers and code sets, then each device type with its numbered commands.
    ''' </summary>
    Public Sub ExportDocumentation()
        Dim fileName As String = Path.Combine(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location), "OnboardDatabase.txt")
        Using sw As New StreamWriter(fileName, False)
            For Each cat As IRCategory In Categories
                sw.WriteLine(cat.Name & " (" & cat.Code & ")")
                For Each man As IRManufacturer In cat.Manufacturers
                    sw.WriteLine(vbTab & man.Name & ": " & String.Join(", ", man.CodeSets.ToArray))
                Next
                sw.WriteLine()
            Next
            For i As Integer = 0 To DeviceTypes.Count - 1
                sw.WriteLine("Device type " & DeviceTypes(i).Code & " (device number " & (i + 1) & ")")
                For k As Integer = 0 To DeviceTypes(i).KeyCodes.Count - 1
                    sw.WriteLine(vbTab & (k + 1) & ": " & DeviceTypes(i).KeyCodes(k))
                Next
                sw.WriteLine()
            Next
        End Using
    End Sub

End Class
