//------------------------------------------------------------------------------
// <generado automáticamente>
//     Este código fue generado por una herramienta.
//
//     Los cambios en este archivo podrían causar un comportamiento incorrecto y se perderán si
//     se vuelve a generar el código. 
// </generado automáticamente>
//------------------------------------------------------------------------------

namespace garretec
{
    public partial class verarchivos
    {
        /// <summary>
        /// Control forma.
        /// </summary>
        /// <remarks>
        /// Campo generado automáticamente.
        /// To modify move field declaration from designer file to code-behind file.
        /// </remarks>
        protected global::System.Web.UI.HtmlControls.HtmlForm forma;

        protected global::System.Web.Profile.DefaultProfile Profile
        {
            get
            {
                return (global::System.Web.Profile.DefaultProfile)this.Context.Profile;
            }
        }

        protected global::ASP.global_asax ApplicationInstance
        {
            get
            {
                return (global::ASP.global_asax)this.Context.ApplicationInstance;
            }
        }
    }
}
