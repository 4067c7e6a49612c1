Partial Class PVObjektPosition

End Class
