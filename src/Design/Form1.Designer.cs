namespace design
{
    partial class Form1
    {
    }
}
