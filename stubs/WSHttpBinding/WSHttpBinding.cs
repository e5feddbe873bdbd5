// Stand-in for System.ServiceModel.WSHttpBinding's constructor that takes a binding configuration
// name: Mono 6.8 leaves it unimplemented (NotImplementedException, as is
// WSHttpBindingElement.ApplyConfiguration). Compiled into LogOM.WCF, where a source type wins over
// the framework's of the same name, it builds the framework binding with the security mode of the
// named <wsHttpBinding> entry of the host's .exe.config (system.serviceModel/bindings).
extern alias SM;
using System.Configuration;
using System.ServiceModel.Configuration;

namespace System.ServiceModel
{
    internal class WSHttpBinding : SM::System.ServiceModel.WSHttpBinding
    {
        public WSHttpBinding(string configName)
            : base(((BindingsSection)ConfigurationManager.GetSection("system.serviceModel/bindings")).WSHttpBinding.Bindings[configName].Security.Mode)
        {
        }
    }
}
