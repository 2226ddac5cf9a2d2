-- DraneRio start-up rows for a new install: one company, one user, the options and parameters the start reads.

-- == Session, users, companies, options, parameters (core and start-up) ==

-- core: the edit masks (masked box) and display formats of the inscriptions and values the screens ask for
INSERT INTO MASCARA_EDICAO (masNroMascara, masEscopo, masMascara, masFormato) VALUES
  (4, 'global', '##.###.###/####-##', '@@.@@@.@@@/@@@@-@@'),
  (5, 'global', '###.###.###/###-##', '@@@.@@@.@@@/@@@-@@'),
  (6, 'global', '###.###.###-##', '@@@.@@@.@@@-@@'),
  (20, 'global', '#,###,##0.00', '#,##0.00');


-- == Other ==

