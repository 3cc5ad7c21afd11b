Imports System.Data.SqlClient
Imports brasaRio.Config
Imports ZenmeVan

Public Class DatabaseTests
    ''' <summary>
    ''' Db.Load loads the shared configuration only while Common.Config is Nothing, so test
    ''' instances reuse one connection and reopen it after a test has unloaded it.
    ''' </summary>
    Public Sub New()
        Db.Load()
    End Sub

    ' B1: the setting opens the shared connection; a wrong password throws; UnloadConfig closes
    ' and drops it.
    <Fact>
    Public Sub LoadConfigOpensAndAWrongPasswordThrows()
        ' The connection is kept in a local because UnloadConfig sets Common.Config to Nothing,
        ' and after that its closed state can only be checked through this reference.
        Dim cnnLoaded = Common.Config.ConnectionBD
        Assert.Equal(ConnectionState.Open, cnnLoaded.State)
        Common.UnloadConfig()
        Assert.Null(Common.Config)
        Assert.Equal(ConnectionState.Closed, cnnLoaded.State)
        ' A wrong password results only if the stored connection string holds exactly
        ' "Password=zenmevan"; otherwise Replace changes nothing and no SqlException follows.
        Assert.Throws(Of SqlException)(Sub() Common.LoadConfig(Db.ConnectionString.Replace("Password=zenmevan", "Password=wrong")))
        Assert.Null(Common.Config)
        ' Loading again restores the shared connection for the tests that run after this one.
        Db.Load()
        Assert.Equal(ConnectionState.Open, Common.Config.ConnectionBD.State)
    End Sub

    ' Z1 (B2, B3, B4): a language is inserted, opened again, updated and deleted.
    <Fact>
    Public Sub IdiomaCreateOpenSaveDelete()
        Dim objIdioma As New cIdioma
        objIdioma.Idioma = "Català"
        objIdioma.Cultura = "ca-ES"
        ' An unsaved object carries a negative temporary identifier, and Save replaces it with the
        ' positive one from the database.
        Assert.True(objIdioma.Identifier < 0)
        objIdioma.Save()
        Assert.True(objIdioma.Identifier > 0)
        Assert.False(objIdioma.Changed)

        Dim objOpened = cIdioma.Open(objIdioma.Identifier)
        Assert.Equal("Català", objOpened.Idioma)
        Assert.Equal("ca-ES", objOpened.Cultura)
        objOpened.Idioma = "Valencià"
        Assert.True(objOpened.Changed)
        objOpened.Save()
        Assert.Equal("Valencià", cIdioma.Open(objIdioma.Identifier).Idioma)

        Dim dtList As New DataTable
        Call New SqlDataAdapter(CType(cIdioma.FindSqlCommand(), SqlCommand)).Fill(dtList)
        Assert.Single(dtList.Select("Identifier = " & objIdioma.Identifier))

        Assert.True(objOpened.Delete())
        ' Opening a deleted identifier still gives an object, with empty properties, so the test
        ' checks Idioma instead of the object for Nothing.
        Assert.Null(cIdioma.Open(objIdioma.Identifier).Idioma)
    End Sub

    ' Z2 (B2): a contact with a language FK is saved, opened with its language, updated, deleted.
    <Fact>
    Public Sub ContactoWithLanguageCreateOpenSaveDelete()
        Dim objIdioma As New cIdioma
        objIdioma.Idioma = "Deutsch"
        objIdioma.Cultura = "de-DE"
        objIdioma.Save()

        Dim objContacto As New cContacto
        objContacto.Nombre = "Hans"
        objContacto.email = "hans@example.org"
        objContacto.Idioma = objIdioma
        objContacto.Save()
        Assert.True(objContacto.Identifier > 0)

        Dim objOpened = cContacto.Open(objContacto.Identifier)
        Assert.Equal("Hans", objOpened.Nombre)
        Assert.Equal("Deutsch", objOpened.Idioma.Idioma)
        objOpened.Idioma = Nothing
        objOpened.email = "hans@example.com"
        objOpened.Save()

        Dim objAgain = cContacto.Open(objContacto.Identifier)
        Assert.Equal("hans@example.com", objAgain.email)
        Assert.Null(objAgain.Idioma)

        Dim dtList As New DataTable
        Call New SqlDataAdapter(CType(cContacto.FindSqlCommand(), SqlCommand)).Fill(dtList)
        Assert.Single(dtList.Select("Identifier = " & objContacto.Identifier))

        ' The contact is deleted before the language it refers to through its foreign key.
        objAgain.Delete()
        objIdioma.Delete()
        Assert.Null(cContacto.Open(objContacto.Identifier).Nombre)
    End Sub
End Class
