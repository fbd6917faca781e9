<input type="hidden" name="CSesionGarretec" value="1">
