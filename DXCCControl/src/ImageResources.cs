using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.Resources;

[DebuggerNonUserCode]
[GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
internal sealed class ImageResources
{
    private static ResourceManager resourceManager;
    private static CultureInfo resourceCulture;

    internal ImageResources()
    {
    }

    internal static ResourceManager ResourceManager
    {
        get
        {
            if (object.ReferenceEquals(resourceManager, null))
            {
                ResourceManager manager = new ResourceManager("DXCCControl.Properties.Resources", typeof(ImageResources).Assembly);
                resourceManager = manager;
            }
            return resourceManager;
        }
    }

    internal static CultureInfo Culture
    {
        get { return resourceCulture; }
        set { resourceCulture = value; }
    }

    internal static Bitmap CheckAll
    {
        get
        {
            object obj = ResourceManager.GetObject("CheckAll", resourceCulture);
            return (Bitmap)obj;
        }
    }

    internal static Bitmap UncheckAll
    {
        get
        {
            object obj = ResourceManager.GetObject("UncheckAll", resourceCulture);
            return (Bitmap)obj;
        }
    }
}
