/*
 * Response model whose fields, existence flags included, are all strings.
 */
namespace AlbeNia.LibreriaC.Modelos.NRW
{
    public class RespuestaNRW
    {
        public string DocumentNumber { get; set; }
        public string EmitterCode { get; set; }
        public string DocumentExist { get; set; }
        public string StateExist { get; set; }
        public string StateDian { get; set; }
    }
}
