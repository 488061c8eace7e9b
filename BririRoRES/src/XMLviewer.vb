Imports System
Imports System.Xml
Public Class XMLviewer

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        ' Use the OpenFileDialog to specify a file to be displayed in the tree view
        ofd.DefaultExt = "xml"
        ofd.Filter = "XML file (*.xml)|*.xml"
        ofd.Title = "Tree view of xml file"
        ofd.ShowDialog()
        tbFileName.Text = ofd.FileName.ToString
    End Sub

    Private Sub btnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoad.Click
        ' Load the xml file into a document

        If Not My.Computer.FileSystem.FileExists(tbFileName.Text) Then
            MsgBox("Please supply a valid file name.")
            Return
        End If

        ' Load file

        Dim document As XmlDocument
        Try
            document = New XmlDocument()
            ' With no resolver, external DTDs and entities referenced by the file are not fetched
            ' while loading.
            document.XmlResolver = Nothing
            document.Load(tbFileName.Text)
        Catch exception As Exception
            MsgBox("The XML file could not be loaded due to the following errors" + vbCrLf + vbCrLf + exception.Message)
            document = Nothing
            Return
        End Try

        ' Show contents
        xmlTree.Nodes.Clear()
        ' Top-level children include the declaration, comments and the root element; each becomes
        ' a root of the tree.
        For Each node As XmlNode In document.ChildNodes
            AddNodeToTree(node, Nothing)
        Next
    End Sub

    Private Sub AddNodeToTree(ByVal oneNode As XmlNode, ByVal fromNode As TreeNode)
        ' adds one XmlNode to the provided TreeNode and recurses into all of its child nodes.


        ' Jump this node if it's just text
        If (oneNode.NodeType = XmlNodeType.Text) Then Return

        Dim newNode As TreeNode
        ' A top-level declaration becomes one leaf showing its raw markup, with no attribute or
        ' content children.
        If ((oneNode.NodeType = XmlNodeType.XmlDeclaration) And (fromNode Is Nothing)) Then
            newNode = xmlTree.Nodes.Add(oneNode.OuterXml.ToString())
            Return
        ElseIf (fromNode Is Nothing) Then
            newNode = xmlTree.Nodes.Add(oneNode.Name)
        Else
            newNode = fromNode.Nodes.Add(oneNode.Name)
        End If

        ' Show attributes and value (if present)
        If (Not (oneNode.Attributes Is Nothing)) Then
            For Each oneAttribute As XmlAttribute In oneNode.Attributes
                newNode.Nodes.Add("Attribute: " & oneAttribute.Name & " = " & """" & oneAttribute.Value & """")
            Next
        End If

        ' InnerText joins all descendant text, so every ancestor repeats its children's text in
        ' its own Content line.
        If Not oneNode.InnerText = "" Then
            newNode.Nodes.Add("Content: " & oneNode.InnerText)
        End If

        ' Recurse through child nodes
        If (Not (oneNode.ChildNodes Is Nothing)) Then
            For Each node As XmlNode In oneNode.ChildNodes
                AddNodeToTree(node, newNode)
            Next
        End If
    End Sub

End Class
