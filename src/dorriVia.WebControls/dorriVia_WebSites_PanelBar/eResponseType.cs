/*
 * Defines a three-valued response status for XML serialization under a fixed namespace, with
 * missing-documentation warnings suppressed around it.
 */
#pragma warning disable 1591

namespace dorriVia.WebControls.dorriVia_WebSites_PanelBar {
    using System.Xml.Serialization;
    using System.Web.Services.Protocols;
    using System.Web.UI;
    using System.Web.UI.WebControls;
    using System.Web.UI.Design;

    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.panelbar.example")]
    public enum eResponseType {

        /// <summary>
        /// XmlSerializer writes each member by its name, so renaming one changes the serialized
        /// text.
        /// </summary>
        Valid,

        Invalid,

        Revoked,
    }
}

#pragma warning restore 1591
