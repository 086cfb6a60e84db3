Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Module mdl_class_CauKien
#Region "DECLARE VARIABLE"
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
            Debug.WriteLine("Lỗi lưu dữ liệu: " & ex.Message)
        End Try
    End Sub

    Sub LoadDataFromFile(ByVal filePath As String)
        Try
            Using fs As New FileStream(filePath, FileMode.Open)
                Dim formatter As New BinaryFormatter()
                SYS_LIST_MONG_DON = CType(formatter.Deserialize(fs), List(Of Mong_Don))
                SYS_LIST_MONG_BANG = CType(formatter.Deserialize(fs), List(Of Mong_Bang))
                SYS_LIST_MONG_COC = CType(formatter.Deserialize(fs), List(Of Mong_Coc))
                SYS_LIST_GIANG_MONG = CType(formatter.Deserialize(fs), List(Of Giang_mong))
                SYS_LIST_NUOC_TUHOAI_HAM = CType(formatter.Deserialize(fs), List(Of Nuoc_Tuhoai_Ham))
                SYS_LIST_COT = CType(formatter.Deserialize(fs), List(Of Cot))
                SYS_LIST_COTKCT = CType(formatter.Deserialize(fs), List(Of CotKCT))
                SYS_LIST_DAM = CType(formatter.Deserialize(fs), List(Of dam))
                SYS_LIST_DAMKCT = CType(formatter.Deserialize(fs), List(Of damKCT))
                SYS_LIST_SAN = CType(formatter.Deserialize(fs), List(Of san))
                SYS_LIST_THANGBO = CType(formatter.Deserialize(fs), List(Of thangbo))
                SYS_LIST_THANGKCT = CType(formatter.Deserialize(fs), List(Of ThangKCT))
                SYS_LIST_TUONG = CType(formatter.Deserialize(fs), List(Of Tuong))
                SYS_LIST_OP_LAT = CType(formatter.Deserialize(fs), List(Of op_lat))
                SYS_LIST_TRAN = CType(formatter.Deserialize(fs), List(Of tran))
                SYS_LIST_TRAN1 = CType(formatter.Deserialize(fs), List(Of tran1))
                SYS_LIST_MAI = CType(formatter.Deserialize(fs), List(Of mai))
                SYS_LIST_NOITHAT = CType(formatter.Deserialize(fs), List(Of noithat))
                SYS_LIST_CODIEN = CType(formatter.Deserialize(fs), List(Of codien))
            End Using
        Catch ex As Exception
            Debug.WriteLine("Lỗi đọc dữ liệu: " & ex.Message)
        End Try
    End Sub
#End Region

End Module
