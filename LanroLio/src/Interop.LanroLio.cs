namespace LanroLio {
    
    
    /// <summary>
    /// The IFeatureFolder API or interface that represents a Feature Folder object and
    /// enables you to manage features in a folder.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4176)))]
    [System.Runtime.InteropServices.GuidAttribute("150E0065-4FCD-4111-8789-99F2EA6CC596")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public interface IFeatureFolder {
        
        /// <summary>
        /// Gets the number of features contained in this feature folder.
        /// </summary>
        /// <returns>The number of features contained in this feature folder. Zero if no features exist in this folder.</returns>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        int GetFeatureCount();
        
        /// <summary>
        /// Gets the feature objects from this feature folder.
        /// </summary>
        /// <returns>List of feature objects in the feature folder.</returns>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetFeatures();
        
        /// <summary>
        /// Get the feature objects from the feature folder.
        /// </summary>
        /// <param name="NumOfFeatures">Number of features to retrieve (get).</param>
        /// <returns>Feature object.</returns>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        Feature IGetFeatures([System.Runtime.InteropServices.InAttribute()] int NumOfFeatures);
    }
}
