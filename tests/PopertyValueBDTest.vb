Imports brasaRio.Properties

Public Class PopertyValueBDTest
    ' B8: database nulls read as the defaults, and blanks and negative keys write back as nulls.
    <Fact>
    Public Sub NullsReadAsDefaultsAndWriteBackAsDBNull()
        Assert.Equal(String.Empty, PopertyValueBD.SetValueString(DBNull.Value))
        Assert.Equal("abc", PopertyValueBD.SetValueString(" abc "))
        Assert.Equal(-1, PopertyValueBD.SetValueFK(DBNull.Value))
        Assert.Equal(0, PopertyValueBD.SetValueInteger(DBNull.Value))
        Assert.False(PopertyValueBD.SetValueBoolean(DBNull.Value))
        Assert.Null(PopertyValueBD.SetValueImage(DBNull.Value))
        Assert.Same(DBNull.Value, PopertyValueBD.GetValueString("   "))
        Assert.Same(DBNull.Value, PopertyValueBD.GetValueFK(-1))
        Assert.Equal(0, PopertyValueBD.GetValueFK(0))
    End Sub
End Class
