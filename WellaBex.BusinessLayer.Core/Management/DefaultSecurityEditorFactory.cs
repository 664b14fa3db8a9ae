using WellaBex.CommonData;
using System;
using WellaBex.CommonData.DataFactory;
using WellaBex.Services;
using WellaBex.BusinessLayer.Services;

namespace WellaBex.BusinessLayer.Management
{
    /// <summary>
    /// Implements security editor factory
    /// </summary>
    [DefaultService(typeof(ISecurityEditorFactory))]
    public class DefaultSecurityEditorFactory : ISecurityEditorFactory
    {

        /// <summary>
        /// Gets profile editor for a given profile ID
        /// </summary>
        /// <param name="profileId">Profile ID</param>
        /// <returns>Instance of DefaultProfileSecurityEditor</returns>
        public ISecurityEditorProfile GetProfileEditor(Guid profileId)
        {
            DefaultProfileSecurityEditor editor;
            // The editor comes from the service container so its constructor dependencies are
            // supplied; Init must follow before any use.
            GCF.GetService(out editor);
            editor.Init(profileId);
            return editor;
        }

        /// <summary>
        /// Returns profile editor for a given security profile object
        /// </summary>
        /// <param name="profileObject">Security Profile object</param>
        /// <returns>Instance of DefaultProfileSecurityEditor</returns>
        public ISecurityEditorProfile GetProfileEditor(CNamedObject profileObject)
        {
            DefaultProfileSecurityEditor editor;
            GCF.GetService(out editor);
            editor.Init(profileObject);
            return editor;
        }
    }
}
