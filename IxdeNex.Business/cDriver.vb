''' <summary>
''' Holds a driver's personal, address and contact details along with the six vehicle fields that
''' cCars also declares, all as plain strings set through a single constructor. The class neither
''' derives from nor contains cCars, so moving vehicle data between the two means copying each
''' property.
''' </summary>
Public Class cDriver
    Public Property viatura As String
    Public Property marcaCarro As String
    Public Property modeloCarro As String
    Public Property placaCarro As String
    Public Property chassiCarro As String
    Public Property renavamCarro As String
    Public Property nome As String
    Public Property endereco As String
    Public Property enderecoNumero As String
    Public Property enderecoComplemento As String
    Public Property bairro As String
    Public Property cidade As String
    Public Property estado As String
    Public Property cep As String
    Public Property email As String
    Public Property telefone1 As String
    Public Property telefone2 As String
    Public Property celular As String
    ''' <summary>
    ''' The birth date is kept as text, and nothing here parses or checks its format.
    ''' </summary>
    Public Property dataNascimento As String
    Public Property cpf As String
    Public Property rg As String
    Public Property estadoCivil As String
    Public Property sexo As String

    ''' <summary>
    ''' Arguments come person first and vehicle last, the reverse of the property order above; since
    ''' every parameter is a String, swapping two positions still compiles and stores values in the
    ''' wrong fields.
    ''' </summary>
    Sub New(Nome As String, Endereco As String, EnderecoNumero As String, EnderecoComplemento As String, Bairro As String, Cidade As String, Estado As String, Cep As String, Email As String, Telefone1 As String, Telefone2 As String, Celular As String, DataNascimento As String, Cpf As String, Rg As String, EstadoCivil As String, Sexo As String, Viatura As String, MarcaCarro As String, ModeloCarro As String, PlacaCarro As String, ChassiCarro As String, RenavamCarro As String)
        Me.nome = Nome
        Me.endereco = Endereco
        Me.enderecoNumero = EnderecoNumero
        Me.enderecoComplemento = EnderecoComplemento
        Me.bairro = Bairro
        Me.cidade = Cidade
        Me.estado = Estado
        Me.cep = Cep
        Me.email = Email
        Me.telefone1 = Telefone1
        Me.telefone2 = Telefone2
        Me.celular = Celular
        Me.dataNascimento = DataNascimento
        Me.cpf = Cpf
        Me.rg = Rg
        Me.estadoCivil = EstadoCivil
        Me.sexo = Sexo
        Me.viatura = Viatura
        Me.marcaCarro = MarcaCarro
        Me.modeloCarro = ModeloCarro
        Me.placaCarro = PlacaCarro
        Me.chassiCarro = ChassiCarro
        Me.renavamCarro = RenavamCarro
    End Sub

    Public Sub LoadInfo()

    End Sub

    Public Sub LoadInfoShort()

    End Sub
End Class
