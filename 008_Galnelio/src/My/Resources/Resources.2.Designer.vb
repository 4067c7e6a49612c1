Option Strict On
Option Explicit On


Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property _103001_000_mitAufsitzen() As String
            Get
                Return ResourceManager.GetString("103001_000_mitAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _103001_000_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("103001_000_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _103001_001_mitAufsitzen() As String
            Get
                Return ResourceManager.GetString("103001_001_mitAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _103001_001_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("103001_001_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _103001_002_mitAufsitzen() As String
            Get
                Return ResourceManager.GetString("103001_002_mitAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _103001_002_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("103001_002_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _103011_000_mitAufsitzen() As String
            Get
                Return ResourceManager.GetString("103011_000_mitAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _103011_000_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("103011_000_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _103011_001_mitAufsitzen() As String
            Get
                Return ResourceManager.GetString("103011_001_mitAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _103011_001_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("103011_001_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _103012_000_mitAufsitzen() As String
            Get
                Return ResourceManager.GetString("103012_000_mitAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _103012_000_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("103012_000_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _103012_001_mitAufsitzen() As String
            Get
                Return ResourceManager.GetString("103012_001_mitAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _103012_001_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("103012_001_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _109001_000_mitAufsitzen() As String
            Get
                Return ResourceManager.GetString("109001_000_mitAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _109001_000_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("109001_000_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _109003_000_mitAufsitzen() As String
            Get
                Return ResourceManager.GetString("109003_000_mitAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _109003_000_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("109003_000_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _109004_000_mitAufsitzen() As String
            Get
                Return ResourceManager.GetString("109004_000_mitAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _109004_000_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("109004_000_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _109005_000_mitAufsitzen() As String
            Get
                Return ResourceManager.GetString("109005_000_mitAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _109005_000_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("109005_000_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _109005_001_mitAufsitzen() As String
            Get
                Return ResourceManager.GetString("109005_001_mitAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _109005_001_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("109005_001_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _110010_200_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("110010_200_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _110012_200_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("110012_200_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _110012_300_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("110012_300_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _111010_200() As String
            Get
                Return ResourceManager.GetString("111010_200", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _111010_200_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("111010_200_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _111012_200() As String
            Get
                Return ResourceManager.GetString("111012_200", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _111012_200_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("111012_200_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _111012_300() As String
            Get
                Return ResourceManager.GetString("111012_300", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _111012_300_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("111012_300_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _111110_200_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("111110_200_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _111112_200_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("111112_200_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _111112_300_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("111112_300_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _111210_200_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("111210_200_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _111212_200_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("111212_200_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _111212_300_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("111212_300_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _112001_000_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("112001_000_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _112002_000_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("112002_000_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _112003_000_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("112003_000_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _112004_000_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("112004_000_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _112006_000_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("112006_000_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _112007_000_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("112007_000_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _113001_000_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("113001_000_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _113001_001_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("113001_001_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _113002_000_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("113002_000_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _113002_001_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("113002_001_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _113009_100_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("113009_100_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _113009_101_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("113009_101_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _113009_200_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("113009_200_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _113010_001_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("113010_001_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _114001_000_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("114001_000_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _114001_001_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("114001_001_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _114002_000_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("114002_000_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _114002_001_ohneAufsitzen() As String
            Get
                Return ResourceManager.GetString("114002_001_ohneAufsitzen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _21940126() As String
            Get
                Return ResourceManager.GetString("21940126", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _21940127() As String
            Get
                Return ResourceManager.GetString("21940127", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _21940128() As String
            Get
                Return ResourceManager.GetString("21940128", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _21940180() As String
            Get
                Return ResourceManager.GetString("21940180", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _21940242() As String
            Get
                Return ResourceManager.GetString("21940242", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _21940243() As String
            Get
                Return ResourceManager.GetString("21940243", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _21940244() As String
            Get
                Return ResourceManager.GetString("21940244", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _21940245() As String
            Get
                Return ResourceManager.GetString("21940245", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _21940246() As String
            Get
                Return ResourceManager.GetString("21940246", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _21940247() As String
            Get
                Return ResourceManager.GetString("21940247", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _21940248() As String
            Get
                Return ResourceManager.GetString("21940248", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
