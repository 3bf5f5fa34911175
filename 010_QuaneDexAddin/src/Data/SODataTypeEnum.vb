Namespace Data

    ''' <summary>
    ''' The values are explicit and not sequential. For example, &amp;HCA..&amp;HCD are 202..205 and
    ''' &amp;H12D..&amp;H12F are 301..303. An Enum allows duplicates without error, so a new member
    ''' needs its own unused number.
    ''' </summary>
    Public Enum SODataTypeEnum
        sodtEnumUnKnown = 0                                'Unknown type
        sodtEnumHTML = 19                                  'html blob
        sodtEnumHTMLPart = 18                              'partial html
        sodtEnumRichText = &HCD                           'Rich Text type
        sodtEnumString = &HCA                             'String type
        sodtEnumDateTime = &H87                          'date wtth time
        sodtEnumInteger = 3                                'integer
        sodtEnumSingle = &H12D                            'true single -  32 bit float
        sodtEnumDouble = &H12E                            'true double -  64 bit double
        sodtEnumDecimal = &H12F                           '96 bit decimal
        sodtEnumBoolean = 11                               'True/False type
        sodtEnumCurrency = 6                               'Currency type

        sodtEnumMemo = &HCB                               'Memo type
        sodtEnumHyperLink = &H1F4                         'Hyperlink type
        sodtEnumEmailAddress = &H1F5                      'email address
        sodtEnumColorHTML = &H4B1
        sodtEnumImageBase64String = &H2BC                 'A fully base64 encoded image string
        sodtEnumSVG = &H7D0                                'Image/svg+xml
        sodtEnumInkML = &H834                             'application/inkml+xml
        sodtEnumXML = &H898
        sodtEnumRSS = &H8FC
    End Enum
End Namespace
