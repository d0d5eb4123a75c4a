' Prints a group's client list through the shared print document base. BeginPrint queues a block
' of formatted detail lines for each client with AddLine. The PrintTitle handler draws a centred
' title block of fixed text, the creation timestamp and the group path, using the base class's
' font, print area, position and remaining-line count.
Imports System.Drawing.Printing
Imports System.Text

Public Class docClientList
    Inherits Tools.PrintDocument
    Private m_group_path As String = String.Empty
    Private m_d_client_list As DAL.DClientCollection
    ''' <summary>
    ''' The timestamp is captured at construction, so every title shows the same time.
    ''' </summary>
    Private m_datetime As DateTime
    Public Sub New(ByVal GroupFilename As String, ByVal GroupPath As String, ByVal ClientList As DAL.DClientCollection, ByVal PageSettings As PageSettings)
        MyBase.New(GroupFilename, PageSettings)
        m_group_path = GroupPath
        m_d_client_list = ClientList
        m_datetime = DateTime.Now
    End Sub

    Private Sub docClientList_PrintTitle(ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles Me.PrintTitle
        ' Each "-" entry is a placeholder that is replaced below by a rule of "=" as wide as one
        ' line. The vbCrLf entries give blank lines.
        Dim ATitle As New ArrayList
        ATitle.Add("-")
        ATitle.Add(vbCrLf)
        ATitle.Add("2060 Remote Supervisory Software Client List")
        ATitle.Add(vbCrLf)
        ATitle.Add(m_datetime.ToString)
        ATitle.Add(m_group_path)
        ATitle.Add(vbCrLf)
        ATitle.Add("-")
        ATitle.Add(vbCrLf)


        Dim numLines As Integer, i As Integer
        Dim size As SizeF
        Dim sb As StringBuilder


        i = 0
        ' Drawing stops when the items run out or the page has no lines left.
        Do While i < ATitle.Count AndAlso m_remainingLines > 0

            Select Case ATitle(i)
                Case "-"
                    sb = New StringBuilder

                    ' Keeps adding "=" until the string wraps past one line, then drops the last
                    ' character to get the widest rule that fits. For example, if 81 characters
                    ' wrap, 80 are kept.
                    Do
                        sb.Append("=")
                        e.Graphics.MeasureString(sb.ToString, m_font, m_printSize, m_fmt, 0, numLines)
                    Loop While numLines = 1

                    ATitle(i) = sb.ToString(0, sb.Length - 1)
            End Select

            size = e.Graphics.MeasureString(CType(ATitle(i), String), m_font, m_printSize, m_fmt, 0, numLines)

            ' An item that would need all the remaining lines is not drawn, and the title ends
            ' there.
            If numLines >= m_remainingLines Then Exit Do

            ' Centres the item within the printable width.
            m_pos.X = m_printLoc.X + (m_printSize.Width - size.Width) / 2

            e.Graphics.DrawString(ATitle(i), m_font, Brushes.Black, m_pos, m_fmt)

            m_pos.Y += m_font.GetHeight(e.Graphics) * numLines
            m_remainingLines -= numLines
            i += 1
        Loop
    End Sub

    Private Sub docClientList_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Me.BeginPrint
        Dim i As Integer
        For i = 0 To m_d_client_list.Count - 1
            AddLine(String.Format("Client  Name:  {0}", m_d_client_list(i).Name))
            AddLine(String.Format("Email Address: {0}", m_d_client_list(i).EmailAddress))
            AddLine(String.Format("Phone:         {0}", m_d_client_list(i).PhoneNumber))
            AddLine(String.Format("Fax:           {0}", m_d_client_list(i).FaxNumber))
            AddLine(String.Format("Serial Number: {0}", m_d_client_list(i).SerialNumber))
            ' D4 pads the number to four digits, so 7 prints as 0007; Selcall ID uses D2, so 7
            ' prints as 07.
            AddLine(String.Format("Access Pin:    {0:D4}", m_d_client_list(i).RemoteAccessPin))
            AddLine(String.Format("Hopping Code:  {0:D4}", m_d_client_list(i).HoppingPrefix))
            AddLine(String.Format("Secure Code:   {0:D4}", m_d_client_list(i).ScramblerCode))
            AddLine(String.Format("Selcall ID:    {0:D2}", m_d_client_list(i).SelcallID))
            AddLine(String.Format("Six Digit ID:  {0:D4}", m_d_client_list(i).SixDigitID))
            AddLine(String.Format("Date Modified: {0}", m_d_client_list(i).DateModified))
            AddLine(String.Format("Date Created:  {0}", m_d_client_list(i).DateCreated))


            ' A separator is added between clients but not after the last one.
            If i < m_d_client_list.Count - 1 Then
                AddLine(LINE_SEPARATOR)
            End If
        Next
    End Sub

End Class
