namespace RF_and_Power_Pin_Exit
{
    static class Program
    {
        [System.STAThread]
        static void Main()
        {
            System.Windows.Forms.Application.EnableVisualStyles();
            System.Windows.Forms.Application.Run(new Main_Form());
        }
    }
}
