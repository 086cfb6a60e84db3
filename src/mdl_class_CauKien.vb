Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Module mdl_class_CauKien
#Region "DECLARE VARIABLE"
    ''' <summary>
    ''' Shared state that is saved and loaded by position. SaveDataToFile writes these lists in
    ''' exactly this order, and LoadDataFromFile reads them back by index. Adding, removing or
    ''' reordering a list means changing both methods and the count of 19.
    ''' </summary>
    Public SYS_LIST_MONG_DON As List(Of Mong_Don)
    Public SYS_LIST_MONG_BANG As List(Of Mong_Bang)
    Public SYS_LIST_MONG_COC As List(Of Mong_Coc)
    Public SYS_LIST_GIANG_MONG As List(Of Giang_mong)
    Public SYS_LIST_NUOC_TUHOAI_HAM As List(Of Nuoc_Tuhoai_Ham)
    Public SYS_LIST_COT As List(Of Cot)
    Public SYS_LIST_COTKCT As List(Of CotKCT)
    Public SYS_LIST_DAM As List(Of dam)
    Public SYS_LIST_DAMKCT As List(Of damKCT)
    Public SYS_LIST_SAN As List(Of san)
    Public SYS_LIST_THANGBO As List(Of thangbo)
    Public SYS_LIST_THANGKCT As List(Of ThangKCT)
    Public SYS_LIST_TUONG As List(Of Tuong)
    Public SYS_LIST_OP_LAT As List(Of op_lat)
    Public SYS_LIST_TRAN As List(Of tran)
    Public SYS_LIST_TRAN1 As List(Of tran1)
    Public SYS_LIST_MAI As List(Of mai)
    Public SYS_LIST_NOITHAT As List(Of noithat)
    Public SYS_LIST_CODIEN As List(Of codien)
#End Region
#Region "SUB FUNCTION"
    Sub SaveDataToFile(ByVal filePath As String)
        Try
            ' FileMode.Create truncates an existing file, so a failure partway through leaves a
            ' partly written file instead of the old one.
            Using fs As New FileStream(filePath, FileMode.Create)
                Dim formatter As New BinaryFormatter()
                formatter.Serialize(fs, SYS_LIST_MONG_DON)
                formatter.Serialize(fs, SYS_LIST_MONG_BANG)
                formatter.Serialize(fs, SYS_LIST_MONG_COC)
                formatter.Serialize(fs, SYS_LIST_GIANG_MONG)
                formatter.Serialize(fs, SYS_LIST_NUOC_TUHOAI_HAM)
                formatter.Serialize(fs, SYS_LIST_COT)
                formatter.Serialize(fs, SYS_LIST_COTKCT)
                formatter.Serialize(fs, SYS_LIST_DAM)
                formatter.Serialize(fs, SYS_LIST_DAMKCT)
                formatter.Serialize(fs, SYS_LIST_SAN)
                formatter.Serialize(fs, SYS_LIST_THANGBO)
                formatter.Serialize(fs, SYS_LIST_THANGKCT)
                formatter.Serialize(fs, SYS_LIST_TUONG)
                formatter.Serialize(fs, SYS_LIST_OP_LAT)
                formatter.Serialize(fs, SYS_LIST_TRAN)
                formatter.Serialize(fs, SYS_LIST_TRAN1)
                formatter.Serialize(fs, SYS_LIST_MAI)
                formatter.Serialize(fs, SYS_LIST_NOITHAT)
                formatter.Serialize(fs, SYS_LIST_CODIEN)
            End Using
        Catch ex As Exception
            ' Logs the error and then rethrows the same exception, so the caller still sees the
            ' original failure.
            Debug.WriteLine("Lỗi lưu dữ liệu: " & ex.Message)
            Throw
        End Try
    End Sub

    Sub LoadDataFromFile(ByVal filePath As String)
        Try
            ' FileMode.Open throws if the file does not exist, and that exception is logged and
            ' rethrown below.
            Using fs As New FileStream(filePath, FileMode.Open)
                ' Only the component lists and their classes are read, and every list is read
                ' before any is replaced, so a file that fails partway changes none.
                Dim formatter As New BinaryFormatter() With {.Binder = New CauKienBinder()}
                Dim lists As New List(Of Object)
                ' The count must equal the number of Serialize calls in SaveDataToFile. Each
                ' Deserialize call reads the next object from the stream in turn.
                For i As Integer = 1 To 19
                    lists.Add(formatter.Deserialize(fs))
                Next
                ' Each index matches the write position in SaveDataToFile. If a slot holds a
                ' different list type, CType throws an InvalidCastException.
                SYS_LIST_MONG_DON = CType(lists(0), List(Of Mong_Don))
                SYS_LIST_MONG_BANG = CType(lists(1), List(Of Mong_Bang))
                SYS_LIST_MONG_COC = CType(lists(2), List(Of Mong_Coc))
                SYS_LIST_GIANG_MONG = CType(lists(3), List(Of Giang_mong))
                SYS_LIST_NUOC_TUHOAI_HAM = CType(lists(4), List(Of Nuoc_Tuhoai_Ham))
                SYS_LIST_COT = CType(lists(5), List(Of Cot))
                SYS_LIST_COTKCT = CType(lists(6), List(Of CotKCT))
                SYS_LIST_DAM = CType(lists(7), List(Of dam))
                SYS_LIST_DAMKCT = CType(lists(8), List(Of damKCT))
                SYS_LIST_SAN = CType(lists(9), List(Of san))
                SYS_LIST_THANGBO = CType(lists(10), List(Of thangbo))
                SYS_LIST_THANGKCT = CType(lists(11), List(Of ThangKCT))
                SYS_LIST_TUONG = CType(lists(12), List(Of Tuong))
                SYS_LIST_OP_LAT = CType(lists(13), List(Of op_lat))
                SYS_LIST_TRAN = CType(lists(14), List(Of tran))
                SYS_LIST_TRAN1 = CType(lists(15), List(Of tran1))
                SYS_LIST_MAI = CType(lists(16), List(Of mai))
                SYS_LIST_NOITHAT = CType(lists(17), List(Of noithat))
                SYS_LIST_CODIEN = CType(lists(18), List(Of codien))
            End Using
        Catch ex As Exception
            Debug.WriteLine("Lỗi đọc dữ liệu: " & ex.Message)
            Throw
        End Try
    End Sub

    ''' <summary>Binds a component file's types only to the lists above and their classes.</summary>
    Private Class CauKienBinder
        Inherits SerializationBinder
        Public Overrides Function BindToType(assemblyName As String, typeName As String) As Type
            ' Collects the types of the module's public generic fields, which are the List(Of ...)
            ' fields declared above.
            Dim lists = GetType(mdl_class_CauKien).GetFields().Select(Function(f) f.FieldType).Where(Function(l) l.IsGenericType)
            ' Type.GetType returns Nothing when the name cannot be resolved, and that case falls
            ' through to the exception below.
            Dim t = Type.GetType(typeName & ", " & assemblyName)
            ' Allows a type that is one of those list types or one of their element types. Array
            ' types are checked by their element type, since a List(Of T) serializes its items as
            ' a T array.
            If t IsNot Nothing AndAlso lists.Concat(lists.Select(Function(l) l.GetGenericArguments()(0))).Contains(If(t.IsArray, t.GetElementType(), t)) Then Return t
            ' Any other type stops Deserialize here, so LoadDataFromFile logs and rethrows before
            ' assigning any list.
            Throw New SerializationException("Kiểu dữ liệu không được phép: " & typeName)
        End Function
    End Class
#End Region

End Module
