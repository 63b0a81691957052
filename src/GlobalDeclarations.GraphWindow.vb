Partial Module GlobalDeclarations

    'The Graph Results window (its graph being drawn is FORMGraph)
    Friend FormGraphTabber As GraphTabber_Form

End Module
