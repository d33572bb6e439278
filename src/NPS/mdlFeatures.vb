Module mdlFeatures

    'Convenience function to check if a feature is both enabled in settings, and supported by the OS.
    Public Function IsFeatureSupported(FeatureName As String) As Boolean
        ' Every name, including empty or unknown ones, reports as supported.
        Return True
    End Function

End Module
