Imports System.Xml
Imports System

Namespace VelvaVan
Module SkypeConfig
    ' ********************************************************************************
    '   Module section
    ' ********************************************************************************
    Private myPath As String
    Private CurrentUser As String
    Dim i, k As Integer
    Dim position(127) As Integer
    Private m_xmld As XmlDocument
    Private m_nodelist As XmlNodeList
    Private m_node As XmlNode


    Public Sub SkypeSettings()
        myPath = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
        k = 0
        For i = 1 To Len(myPath)
            If Mid(myPath, i, 1) = IO.Path.DirectorySeparatorChar Then
                position(k) = i
                k = k + 1
            End If
        Next

        CurrentUser = MainForm.mSkype.Profile.Handle
        myPath = IO.Path.Combine(Left(myPath, position(k - 3)), "skype", CurrentUser)

        Try
            m_xmld = New XmlDocument
            m_xmld.Load(IO.Path.Combine(myPath, "config.xml"))
            Call WriteNode("/config/UI/General/AddToContactsWizardDisabled", "1")
            m_xmld.Save(IO.Path.Combine(myPath, "config.xml"))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WriteNode(ByVal ConfigNode As String, ByVal NodeValue As String)
        Try
            Dim node As XmlNode
            m_nodelist = m_xmld.SelectNodes(ConfigNode)
            If m_nodelist.Count = 0 Then
                k = 0
                For i = 1 To Len(ConfigNode)
                    If Mid(ConfigNode, i, 1) = "/" Then
                        position(k) = i
                        k = k + 1
                    End If
                Next
                ' Splits at the last "/": parent "/config/UI/General", new element
                ' "AddToContactsWizardDisabled". If the parent is absent, nothing is added.
                m_nodelist = m_xmld.SelectNodes(Left(ConfigNode, position(k - 1) - 1))
                For Each m_node In m_nodelist
                    node = m_xmld.CreateElement(Right(ConfigNode, Len(ConfigNode) - position(k - 1)))
                    ' Starts the new element empty; its value is written below.
                    node.InnerText = ""
                    m_node.AppendChild(node)
                Next m_node
            End If

            m_nodelist = m_xmld.SelectNodes(ConfigNode)
            For Each m_node In m_nodelist
                m_node.InnerText = NodeValue
            Next m_node
        Catch ex As Exception
        End Try
    End Sub

End Module
End Namespace
