Imports MindFusion.Diagramming

Module IEntityGUIExtensions


    <System.Runtime.CompilerServices.Extension> Public Sub UpdateParentContainerFromEntity(ByVal xEntityGUI As IEntityGUI, ByVal newContainerEntity As FUTURES.Core.MapContainerLabel)

        'code that allows to move the item from one map to another instead of using drag and drop.
        ' using this technique is the only way to have this work with histories 

        '*********you can move items from one map to another using properties window so we need to be ready for that******************

        Dim xGUIItem As MindFusion.Diagramming.DiagramNode


        ' Entities that are not diagram nodes are left unchanged.
        xGUIItem = TryCast(xEntityGUI, MindFusion.Diagramming.DiagramNode)

        If xGUIItem IsNot Nothing Then
            Dim currentGUIContainer As ContainerNode
            Dim newGUIContainer As MapContainerPictogram

            currentGUIContainer = MindFusion.Diagramming.ContainerNode.GetContainer(xGUIItem)

            ' A lookup result that is not a MapContainerPictogram counts as no target, so the item
            ' is taken out of its current container.
            newGUIContainer = TryCast(xGUIItem.Parent.FindNode(newContainerEntity), FUTURES.GUI.MapContainerPictogram)

            ' The fold state is read before the move, because the refresh below re-applies it
            ' afterwards.
            Dim refreshStructure As Boolean = False

            If newGUIContainer IsNot Nothing Then
                If newGUIContainer.Folded Then refreshStructure = True
            End If

            ' Nothing happens when the item is already in the target container, which also covers
            ' both being Nothing.
            If currentGUIContainer IsNot newGUIContainer Then
                If newGUIContainer IsNot Nothing Then
                    newGUIContainer.Add(xGUIItem)
                ElseIf currentGUIContainer IsNot Nothing Then
                    currentGUIContainer.Remove(xGUIItem)
                End If
            End If

            ' refreshStructure is True only when newGUIContainer was found, so this line never
            ' runs on Nothing.
            If refreshStructure Then newGUIContainer.Folded = True '***** this patch fixes a problem in mindfusion that doesn't adjust structure on objects when changing containers

        End If


    End Sub


End Module
