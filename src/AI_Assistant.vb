' File: AI_Assistant.vb
' Module AI trợ lý dự toán cho phần mềm ESPro
' Tích hợp Google Gemini API để phân tích bảng dự toán

Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Web.Script.Serialization

Public Class AI_Assistant
    ' === API CONFIG ===
    Private Const ENCODED_KEY As String = ""
    ''' <summary>
    ''' Stays empty until LoadSettings or the ApiKey setter fills it, and AskAI refuses to call the
    ''' service while it is null or empty.
    ''' </summary>
    Private _apiKey As String = ""
    ''' <summary>
    ''' Joined to _apiBaseUrl in AskAI to form the endpoint path, so with the default the URL reads
    ''' ".../models/gemini-2.5-flash-lite:generateContent?key=...". LoadSettings resets it to this
    ''' same value.
    ''' </summary>
    Private _modelName As String = "gemini-2.5-flash-lite"
    Private _apiBaseUrl As String = "https://generativelanguage.googleapis.com/v1beta/models/"

    ' === PROMPT TEMPLATE ===
    Private Const SYSTEM_PROMPT As String = "Bạn là trợ lý dự toán xây dựng trong phần mềm ESPro." & vbCrLf &
        "Dữ liệu bảng dự toán CSV: STT | MãHiệu | NộiDung | ĐơnVị | KhốiLượng | ĐơnGiá | ThànhTiền" & vbCrLf &
        vbCrLf &
        "QUY TẮC BẮT BUỘC:" & vbCrLf &
        "- Trả lời NGẮN GỌN, đi thẳng vào vấn đề" & vbCrLf &
        "- Dùng bullet point (•) để liệt kê" & vbCrLf &
        "- Dùng dấu ** để in đậm tiêu đề và số liệu quan trọng" & vbCrLf &
        "- Đơn vị tiền: VNĐ, format 1,000,000" & vbCrLf &
        "- KHÔNG giải thích dài dòng, KHÔNG lặp lại câu hỏi" & vbCrLf &
        "- Nếu không có dữ liệu, nói ngắn: 'Bảng dự toán trống'" & vbCrLf &
        "- Tiếng Việt, chuyên nghiệp"

    ' === PROPERTIES ===
    Public Property ApiKey() As String
        Get
            Return _apiKey
        End Get
        Set(ByVal value As String)
            _apiKey = value
        End Set
    End Property

    Public Property ModelName() As String
        Get
            Return _modelName
        End Get
        Set(ByVal value As String)
            _modelName = value
        End Set
    End Property

    ' Chuyển dữ liệu bảng dự toán thành CSV
    Public Function Data123ToCSV(ByVal dgv As Windows.Forms.DataGridView) As String
        ' A grid whose only row is the new-row placeholder has Rows.Count 1, so it passes this
        ' check and yields just the two header lines.
        If dgv Is Nothing OrElse dgv.Rows.Count = 0 Then
            Return "(Bảng dự toán trống)"
        End If

        Dim sb As New StringBuilder()

        ' Header
        sb.AppendLine("STT | MãHiệu | NộiDung | ĐơnVị | KhốiLượng | ĐơnGiá | ThànhTiền")
        sb.AppendLine("--- | --- | --- | --- | --- | --- | ---")

        For Each row As Windows.Forms.DataGridViewRow In dgv.Rows
            ' The editing placeholder row at the bottom holds no data and is skipped.
            If row.IsNewRow Then Continue For

            Dim cells = New List(Of String)()
            For Each cell As Windows.Forms.DataGridViewCell In row.Cells
                ' A null cell value becomes an empty string before trimming, so every cell in the
                ' row contributes one entry in grid column order.
                cells.Add((If(cell.Value, "")).ToString().Trim())
            Next

            ' Bỏ qua dòng trống hoàn toàn
            If cells.All(Function(c) String.IsNullOrEmpty(c)) Then Continue For

            ' Cells are joined with the same " | " separator as the fixed header line.
            sb.AppendLine(String.Join(" | ", cells))
        Next

        Return sb.ToString()
    End Function

    ' Gọi Google Gemini API
    Public Function AskAI(ByVal question As String, ByVal dataCSV As String) As String
        ' Errors are returned as message text rather than thrown, so callers can show the result
        ' directly.
        If String.IsNullOrEmpty(_apiKey) Then
            Return "⚠️ Chưa cài đặt API Key. Vào menu Cài đặt AI để nhập key."
        End If

        Try
            Dim apiUrl As String = _apiBaseUrl & _modelName & ":generateContent?key=" & _apiKey

            ' The table text and the question travel in one user message, with the fixed
            ' instructions sent separately as the system instruction.
            Dim userMessage As String = "DỮ LIỆU BẢNG DỰ TOÁN:" & vbCrLf & dataCSV & vbCrLf & vbCrLf & "CÂU HỎI: " & question

            ' Escape JSON special chars
            Dim systemPromptEsc As String = EscapeJson(SYSTEM_PROMPT)
            ' Both texts are escaped before being spliced into the hand-built JSON body, because
            ' an unescaped quote or newline would break the request.
            Dim userMessageEsc As String = EscapeJson(userMessage)

            ' Gemini API format (system_instruction at top level)
            Dim body As String = "{""system_instruction"": {""parts"": [{""text"": """ & systemPromptEsc & """}]}," & """contents"": [{""parts"": [{""text"": """ & userMessageEsc & """}]}]," & """generationConfig"": {""temperature"": 0.3, ""maxOutputTokens"": 2048}}"

            Using client As New WebClient()
                client.Encoding = Encoding.UTF8
                client.Headers(HttpRequestHeader.ContentType) = "application/json"

                Dim response As String = client.UploadString(apiUrl, "POST", body)
                Return ParseGeminiResponse(response)
            End Using

        Catch ex As WebException
            ' When the server answered with an error status, its status code and response body are
            ' returned. A failure with no response, such as a network error, falls through to the
            ' connection message.
            Dim resp = TryCast(ex.Response, HttpWebResponse)
            If resp IsNot Nothing Then
                Using reader As New StreamReader(resp.GetResponseStream())
                    Dim errResponse As String = reader.ReadToEnd()
                    Return "❌ Lỗi API: " & resp.StatusCode.ToString() & vbCrLf & errResponse
                End Using
            End If
            Return "❌ Lỗi kết nối: " & ex.Message
        Catch ex As Exception
            Return "❌ Lỗi: " & ex.Message
        End Try
    End Function

    ' Parse response từ Gemini API
    Private Function ParseGeminiResponse(ByVal json As String) As String
        Try
            ' Tìm phần text trong response Gemini
            Dim searchKey As String = """text"": """
            ' Only the first match is read, and it must have exactly one space after the colon, as
            ' in "text": "...". Any other spacing finds nothing.
            Dim startIdx As Integer = json.IndexOf(searchKey)
            If startIdx < 0 Then Return "Không nhận được phản hồi từ AI."

            startIdx += searchKey.Length

            ' Tìm end bằng cách xử lý escaped quotes
            Dim result As New StringBuilder()
            Dim i As Integer = startIdx
            While i < json.Length
                ' A backslash that is the last character fails the bounds test and is copied as-is
                ' by the final branch.
                If json(i) = "\"c AndAlso i + 1 < json.Length Then
                    Select Case json(i + 1)
                        Case "n"c
                            result.Append(vbLf)
                            i += 2
                            Continue While
                        Case "t"c
                            result.Append(vbTab)
                            i += 2
                            Continue While
                        Case "r"c
                            result.Append(vbCr)
                            i += 2
                            Continue While
                        Case "u"c
                            result.Append(ChrW(Convert.ToInt32(json.Substring(i + 2, 4), 16)))
                            i += 6
                            Continue While
                        Case """"c
                            result.Append(""""c)
                            i += 2
                            Continue While
                        Case "\"c
                            result.Append("\"c)
                            i += 2
                            Continue While
                        Case Else
                            result.Append(json(i + 1))
                            i += 2
                            Continue While
                    End Select
                ElseIf json(i) = """"c Then
                    Exit While
                Else
                    result.Append(json(i))
                    i += 1
                End If
            End While

            Return result.ToString()
        Catch
            ' On any parsing exception the raw JSON is returned, so the caller still gets
            ' something to display.
            Return json
        End Try
    End Function

    ' Escape đơn giản cho JSON string
    Private Function EscapeJson(ByVal s As String) As String
        ' Backslashes must be doubled first; otherwise the backslashes added for quotes, newlines
        ' and tabs would be doubled too. Example: a"b CR LF c becomes a\"b\nc, because CR is
        ' dropped and LF becomes \n.
        Return s.Replace("\", "\\").Replace("""", "\""").Replace(vbCr, "").Replace(vbLf, "\n").Replace(vbTab, "\t")
    End Function

    ' Load/Save settings (API key fixed, model fixed)
    Public Sub LoadSettings()
        ' This overwrites any key set earlier through the ApiKey property. Invalid Base64 here
        ' makes FromBase64String throw out of LoadSettings.
        _apiKey = Encoding.UTF8.GetString(Convert.FromBase64String(ENCODED_KEY))
        _modelName = "gemini-2.5-flash-lite"
    End Sub

    Public Sub SaveSettings()
    End Sub
End Class
