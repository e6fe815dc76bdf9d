// Stand-in for the report host's DocumentBase: the UserControl base of the report documents the
// host loads. The host calls SetUp with its parameters (OracleDB, proxy, dsParamaters, Company,
// ExcelFile, ...); the documents read what they need from them.
using System.Collections.Generic;
using System.Windows.Controls;

namespace ReflectionStudio.Components.UserControls
{
    public class DocumentBase : UserControl
    {
        public virtual void SetUp(Dictionary<string, object> dicParamater)
        {
        }
    }
}
