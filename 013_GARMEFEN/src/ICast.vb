Friend Class ICast

#Region "Public Methods"

  ''' <summary>
  ''' Each cast helper hands back the same reference it receives. The ByRef argument is never
  ''' reassigned, so the caller's variable stays unchanged.
  ''' </summary>
  Public Function CastXBrowsable(ByRef OBrowsable As IBrowsable) As IBrowsable
    ' PURPOSE : To convert a variant back to a class variable

    CastXBrowsable = OBrowsable

  End Function

  Public Function CastXRptEntity(ByRef OBrowsable As CRptEntity) As CRptEntity
    ' PURPOSE : To convert a variant back to a class variable

    CastXRptEntity = OBrowsable

  End Function

  Public Function CastXReport(ByRef OBrowsable As CReport) _
              As CReport
    ' PURPOSE : To convert a variant back to a class variable

    CastXReport = OBrowsable

  End Function

  Public Function CastXContainer(ByRef OBrowsable As CContainer) As CContainer
    ' PURPOSE : To convert a variant back to a class variable

    CastXContainer = OBrowsable

  End Function

  Public Function CastXConnection(ByRef OBrowsable As CCon) As CCon

    ' PURPOSE : To convert a variant back to a class variable

    CastXConnection = OBrowsable

  End Function

#End Region

End Class
