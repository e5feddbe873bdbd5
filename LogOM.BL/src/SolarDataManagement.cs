/*
 * Declares SolarDataManagement, which holds no state and has only an empty constructor.
 */
using LogOM.BE;
using LogOM.Common;

namespace LogOM.BL
{
    public class SolarDataManagement
    {
        public SolarDataManagement()
        {
        }
    }
}
