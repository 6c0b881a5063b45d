Module Module1
    Public RETCOD As Integer              ' 1-Vencida 2- Bloqueada 3- Invalida
    Public XIDS As String                    'Identificacao do Disco
    Public XIVE As String                    'Identificacao do Desenvolvedor
    Public XIDEV As String                   'Codigo do Desenvolvedor
    Public XVXX As String                    'Codigo da Versao
    Public XNSERIE As String                 'Numero Serie
    Public XNSERIE0 As String                'Numero Serie Seq
    Public XTIPO As String                   'Numero Tipo Programads
    Public XVERSAO As String                 'Cod Versao Nova
    Public XEMAIL As String                  'Cod do End EMAIL
    Public XCGC As String                    'Cod do CNPJ
    Public XCLIENTE As String                'Cod do SEQ CLIENTE
    Public XUF As String                     'Estado
    Public XUNAME As String                  'Nome do Contato
    Public XCNAME As String                  'PC Name
    Public XSERIAL As String                 'SERIAL FILE
    Public XCHAVE As String                  'CHAVE
    Public VVXX As String                    'Codigo da Versao
    Public VNSERIE As String                 'Numero Serie
    Public VNSERIE0 As String                'Numero Serie Seq
    Public VTIPO As String                   'Numero Tipo Programads
    Public VVERSAO As String                 'Cod Versao Nova
    Public VEMAIL As String                  'Cod do End EMAIL
    Public VCGC As String                    'Cod do CNPJ
    Public VCLIENTE As String                'Cod Seq 
    Public VUF As String                     'Estado
    Public VUNAME As String                  'Nome do Contato
    Public VCNAME As String                  'PC Name
    Public VSERIAL As String                 'SERIAL FILE
    Public VCHAVE As String                  'CHAVE
    Public LINHA As String
    Public JSURL As String
    Public JSON As String
    Public ARQINS As String
    Public ARQXXX As String
    Public ARQLOG As String
    Public ARQTXT As String
    Public ARQDAT As String
    Public ARQDTH As String
    Public ARQFTP As String
    Public ARQIPG As String
    Public ARQ000 As String
    Public XNTIPO As String
    Public VNTIPO As String
    ''' <summary>
    ''' Keeps only the ASCII digits 0-9, in their original order. For example, "12.345.678/0001-90"
    ''' becomes "12345678000190".
    ''' </summary>
    Public Function SomenteNumeros(ByVal Numero As String) As String
        ' In Visual Basic, Nothing compares equal to "", so Nothing also returns an empty string.
        If Numero = "" Then Return ""

        Dim Result As String = ""

        ' Mid is 1-based, so the loop runs from 1 to Len inclusive.
        For i As Integer = 1 To Len(Numero)
            ' Character codes 48 to 57 are "0" to "9". Letters, spaces and punctuation fail this
            ' test and are dropped.
            If (Asc(Mid(Numero, i, 1)) >= 48 And Asc(Mid(Numero, i, 1)) <= 57) Then
                Result = Result & Mid(Numero, i, 1)
            End If
        Next
        Return Result
    End Function

End Module
