namespace Funcion
{
	/// <summary>Text helpers.</summary>
	public class Cadenas
	{
		/// <summary>texto with every buscado replaced by nuevo ("" for a null texto).</summary>
		public static string Reemplazar(string texto, string buscado, string nuevo)
		{
			if (string.IsNullOrEmpty(texto) || string.IsNullOrEmpty(buscado)) return texto ?? "";
			return texto.Replace(buscado, nuevo ?? "");
		}

		/// <summary>texto repeated veces times ("" for none or fewer).</summary>
		public static string Replicate(string texto, long veces)
		{
			return veces <= 0 ? "" : new System.Text.StringBuilder().Insert(0, texto ?? "", (int)veces).ToString();
		}
	}
}
