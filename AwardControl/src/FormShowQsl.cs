using LogOM.BE;

namespace AwardControl
{
    /// <summary>
    /// The QSO list the award controls open: FormShowSOTAQsl, whose events and constructors it has.
    /// </summary>
    public class FormShowQsl : FormShowSOTAQsl
    {
        public FormShowQsl(QueryParameters qps) : base(qps) { }

        public FormShowQsl(Log tempLog) : base(tempLog) { }
    }
}
