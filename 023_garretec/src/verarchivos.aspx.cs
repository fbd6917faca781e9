using System;
using System.Web;
using Microsoft.VisualBasic;

namespace garretec
{
    public partial class verarchivos : System.Web.UI.Page
    {
        public verarchivos()
        {
            this.Init += new EventHandler(Page_Init);
            this.Load += new EventHandler(Page_Load);
        }

        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
        }

        private void Page_Init(object sender, EventArgs e)
        {
            InitializeComponent();
        }

        private void Page_Load(object sender, EventArgs e)
        {
            Response.Write("<br><br><br><br>");

            // The links carry backslash paths (\garretec\archivos\sub), which Mono's MapPath does not map.
            string Path = Strings.Replace(Request["Path"], "\\", "/", 1, -1, CompareMethod.Binary);
            string[] Archivos = null;
            System.IO.DirectoryInfo d;
            string PathSuperior;
            string[] Carpetas = null;
            string c;
            string d2;
            string Raiz = Server.MapPath("/garretec/archivos").TrimEnd('\\', '/') + System.IO.Path.DirectorySeparatorChar;
            string Completo = Server.MapPath(Path).TrimEnd('\\', '/') + System.IO.Path.DirectorySeparatorChar;
            if (!Completo.StartsWith(Raiz, StringComparison.OrdinalIgnoreCase))
            {
                Response.StatusCode = 403;
                return;
            }
            d = System.IO.Directory.GetParent(Server.MapPath(Path));
            PathSuperior = Strings.Replace(d.FullName, System.IO.Directory.GetParent(Server.MapPath("/garretec")).FullName, "", 1, -1, CompareMethod.Binary);
            PathSuperior = Strings.Replace(PathSuperior, "C:\\controlvolumetrico\\", "/garretec/archivos/", 1, -1, CompareMethod.Binary);

            try
            {
                Carpetas = System.IO.Directory.GetDirectories(Server.MapPath(Path));
                Archivos = System.IO.Directory.GetFiles(Server.MapPath(Path));
            }
            catch (Exception ex)
            {
                Response.Redirect(Application["PaginaError"] + "?back=-1&err=10&ref=Base Datos: " + Application["BD"] + ", Servidor: " + Application["Servidor"] + "&error=" + encripta.QuitarCambioDeLinea(ex.Message, ""));
            }
            if (PathSuperior != "C:\\" && !Completo.Equals(Raiz, StringComparison.OrdinalIgnoreCase))
            {
                if (PathSuperior == "C:\\controlvolumetrico")
                {
                    PathSuperior = "/garretec/archivos/";
                }
                PathSuperior = Strings.Replace(PathSuperior, "/", "\\", 1, -1, CompareMethod.Binary);

                Response.Write("<br><a href='/garretec/verarchivos/verarchivos.aspx?Path=" + HttpUtility.HtmlAttributeEncode(PathSuperior) + "'>" + HttpUtility.HtmlEncode(Flechitas(PathSuperior)) + "</a><br><br>");
            }
            foreach (string Carpeta in Carpetas)
            {
                d2 = "/" + Strings.Replace(Carpeta, (System.IO.Directory.GetParent(Server.MapPath("/garretec")).FullName + "/"), "", 1, -1, CompareMethod.Binary);
                d2 = Strings.Replace(d2, "C:\\controlvolumetrico\\", "garretec/archivos/", 1, -1, CompareMethod.Binary);
                d2 = Strings.Replace(d2, "/", "\\", 1, -1, CompareMethod.Binary);

                Response.Write("<br><a href='/garretec/verarchivos/verarchivos.aspx?Path=" + HttpUtility.HtmlAttributeEncode(d2) + "'>" + HttpUtility.HtmlEncode(UltimaCarpeta(d2)) + "</a>");
            }
            Response.Write("<br>");
            foreach (string Carpeta in Archivos)
            {
                c = "/" + Strings.Replace(Carpeta, (System.IO.Directory.GetParent(Server.MapPath("/garretec")).FullName + "/"), "", 1, -1, CompareMethod.Binary);
                c = Strings.Replace(c, "C:\\controlvolumetrico\\", "garretec/archivos/", 1, -1, CompareMethod.Binary);
                Response.Write("<br><a href='" + HttpUtility.HtmlAttributeEncode(c) + "' target=_blank>" + HttpUtility.HtmlEncode(UltimaCarpeta(c)) + "</a>");
            }
        }

        protected string UltimaCarpeta(string Path)
        {
            int o;
            string d;
            o = Strings.InStrRev(Path, "\\", -1, CompareMethod.Binary);
            d = Strings.Right(Path, checked(Strings.Len(Path) - o));
            return d;
        }

        protected string Flechitas(string Path)
        {
            string d;
            string d2;
            d2 = Strings.Replace(Path, "\\", "->", 1, -1, CompareMethod.Binary);
            d = Strings.Right(d2, checked(Strings.Len(d2) - 2));
            return d;
        }
    }
}
