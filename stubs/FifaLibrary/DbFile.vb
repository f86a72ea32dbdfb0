' Stand-in for FifaLibrary's DbFile (the game's binary database is beyond its callers). Plain layout:
' the meta .xml names the tables and columns as a DataSet XML schema (DataSet.WriteXmlSchema), and
' the .db holds the rows as DataSet XML without schema (DataSet.WriteXml with XmlWriteMode.IgnoreSchema).
Namespace FifaLibrary
    Public Class DbFile
        Private m_DbFileName As String
        Private m_MetaXmlFileName As String
        Private m_DataSet As DataSet

        Public Sub New(dbFileName As String, metaXmlFileName As String)
            m_DbFileName = dbFileName
            m_MetaXmlFileName = metaXmlFileName
        End Sub

        ''' <summary>The tables of the .db, shaped by the meta .xml; Nothing when either cannot be read.</summary>
        Public Function ConvertToDataSet() As DataSet
            Try
                Dim ds As New DataSet
                ds.ReadXmlSchema(m_MetaXmlFileName)
                ds.ReadXml(m_DbFileName, XmlReadMode.IgnoreSchema)
                Return ds
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Public Sub ConvertFromDataSet(ds As DataSet)
            m_DataSet = ds
        End Sub

        ''' <summary>Writes the rows last given to ConvertFromDataSet; the meta .xml stays as it is.</summary>
        Public Sub SaveDb(fileName As String)
            m_DataSet.WriteXml(fileName, XmlWriteMode.IgnoreSchema)
        End Sub
    End Class
End Namespace
